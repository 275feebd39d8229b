/*
 * Three entities: a quantity of an order line held in a given state type, the state type lookup,
 * and a second id-and-description lookup.
 */
namespace RenvaTra
{
    public partial class OrderDetailState
    {
        public int Id { get; set; }
        public int OrderDetailId { get; set; }
        public int OrderDetailStateTypeId { get; set; }
        public int Qty { get; set; }
    }

    public partial class OrderDetailStateType
    {
        public int OrderDetailStateTypeId { get; set; }
        public string Description { get; set; }
    }

    public partial class OrderDetailStateTypeBase
    {
        public int Id { get; set; }
        public string Description { get; set; }
    }
}
