/*
 * Contract holding one order detail's id and an integer for each fulfilment stage, from picking
 * through delivery, fulfilment and return.
 */
namespace IXTETOR.DAL.Interfaces
{
    public interface IOrderDetailStateDynamic
    {
        int OrderDetailId { get; set; }

        int Picking { get; set; }
        int WaitingForParts { get; set; }
        int Purchasing { get; set; }
        int OnOrder { get; set; }

        int Assembling { get; set; }

        int WaitingToGo { get; set; }

        int Delivered { get; set; }
        
        int Fulfilled { get; set; }

        int Returned { get; set; }
    }
}
