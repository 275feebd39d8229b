/*
 * Carries an order number with its customer and comments.
 */
namespace IXTETOR.Data.Orders
{
    public class OrderPickerByAssemblyVersionDto
    {
        public int OrderNo { get; set; }
        public string Comments { get; set; }
        public string Customer { get; set; }
    }
}
