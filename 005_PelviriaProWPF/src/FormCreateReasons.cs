/*
 * Tells whether a form was opened to edit an existing item or to create one.
 */
namespace Pelviria.Pro.WPF
{
    public enum FormCreateReasons
    {
        Unknown,
        Edit,
        New   
    };
}
