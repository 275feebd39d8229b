namespace Pelviria.Pro.WPF.Views.Finance.Reconciliation
{
    /// <summary>
    /// The warning shown when interest or fees are entered on an account with no customer or supplier set.
    /// </summary>
    public interface IAccountCustomerSupplierWarning
    {
        bool? ShowDialog();
    }
}
