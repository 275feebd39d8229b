/*
 * Routes payments of one payment method type at one till computer to a destination payment
 * account. All three ids are required ints.
 */
namespace RenvaTra
{
    public class TillPaymentAccountRouting
    {
        public int TillComputerId { get; set; }
        public int PaymentMethodTypeId { get; set; }
        public int DestPaymentAccountId { get; set; }
    
        public virtual Computer Computer { get; set; }
        public virtual PaymentAccount PaymentAccount { get; set; }
        public virtual PaymentMethodType PaymentMethodType { get; set; }
    }
}
