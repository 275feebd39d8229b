/*
 * Serves as the data adapter for the POS line-items view model. That view model hands itself to
 * LoadDataFromModel(viewModel) when it is constructed and each time RefreshOrderDetails runs. The
 * orders data access object comes in through the constructor.
 */
using System.Threading;
using IXTETOR.DAL.Interfaces;


namespace Pelviria.Pro.WPF.ViewModels.POS
{
  public class PosButtonsLineItemsViewModelDataAdapter : IPosButtonsLineItemsViewModelDataAdapter<PosButtonsLineItemsViewModel>
  {
    
    #region dyrefs

    /// <summary>
    /// The only dependency this adapter holds. It is supplied once by the constructor and not
    /// reassigned.
    /// </summary>
    private readonly IOrdersDynamic _ordersDynamic;

    #endregion

    public PosButtonsLineItemsViewModelDataAdapter(IOrdersDynamic ordersDynamic)
    {
      _ordersDynamic = ordersDynamic;
    }

    public void LoadDataFromModel(PosButtonsLineItemsViewModel viewModel)
    {
    }

    public void LoadDataFromModel(PosButtonsLineItemsViewModel viewModel, CancellationToken cancellationToken)
    {
      throw new System.NotImplementedException();
    }

    public void SaveDataToModel(PosButtonsLineItemsViewModel viewModel)
    {
      throw new System.NotImplementedException();
    }

    public void LoadLookupData(PosButtonsLineItemsViewModel viewModel)
    {
      throw new System.NotImplementedException();
    }

    public void LoadRecordData(PosButtonsLineItemsViewModel viewModel)
    {
      throw new System.NotImplementedException();
    }
  }
}
