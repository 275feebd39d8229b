/*
 * Per-property validation contract; ViewModelBase derives HasErrors from ErrorCount() being above
 * zero.
 */
using Pelviria.WPF.Framework.Notifications;

namespace Pelviria.WPF.Framework.Validation
{
    public interface IAttributeValidator
    {
        void ValidateProperty(object sender, string propertyName, object value,bool isInDesignMode = false);
        int ErrorCount();
    }
}
