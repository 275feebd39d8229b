namespace Pelviria.Pro.WPF.Messages
{
    /// <summary>
    /// Message bus notifications are named after these classes; the VAT return id travels as the payload.
    /// </summary>
    public class VatReturnEditedMessage
    {
    }

    public class VatReturnDeletedMessage
    {
    }
}
