/*
 * Fetches HMRC VAT obligations for the configured VAT number and turns a chosen obligation into a
 * stored VAT return. LoadDataAsync refreshes the HMRC tokens and writes them back to
 * configuration. It then requests open obligations with the current access token and client
 * security data, and keeps those with status O. SaveDataToModel passes the selected obligation's
 * dates and period key to the tax model, together with the configured VAT scheme.
 */
using System.Threading;
using Pelviria.Pro.WPF.Classes;
using System.Threading.Tasks;
using Pelviria.Hmrc;
using Pelviria.Hmrc.SecurityHeaders;
using Pelviria.Pro.WPF.ViewModels.Finance.VatReturns.Interfaces;
using Pelviria.Shared;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.ViewModels.Finance.VatReturns
{
    public class HmrcVatObligationsViewModelDataAdapter :
        IHmrcVatObligationsViewModelDataAdapter<HmrcVatObligationsViewModel>
    {
        private readonly IHmrcVatApi _hmrcVatApi;
        private readonly IConfigDynamic _configModel;
        private readonly ITaxDynamic _taxModel;
        private readonly IHmrcClientSecurityDataBuilder _hmrcClientSecurityDataBuilder;

        public HmrcVatObligationsViewModelDataAdapter(IHmrcVatApi hmrcVatApi, IConfigDynamic configModel, ITaxDynamic taxModel, IHmrcClientSecurityDataBuilder hmrcClientSecurityDataBuilder)
        {
            _hmrcVatApi = hmrcVatApi;
            _configModel = configModel;
            _taxModel = taxModel;
            _hmrcClientSecurityDataBuilder = hmrcClientSecurityDataBuilder;
        }


        public void LoadDataFromModel(HmrcVatObligationsViewModel viewModel)
        {
            
        }

        public void LoadDataFromModel(HmrcVatObligationsViewModel viewModel, CancellationToken cancellationToken)
        {

        }

        public void SaveDataToModel(HmrcVatObligationsViewModel viewModel)
        {
            // A missing VAT scheme falls back to the default value of its type.
            var vatScheme = _configModel.TaxVatScheme.GetValueOrDefault();

            // The id the tax model returns for the new VAT return is written back for the view
            // model to post.
            viewModel.SelectedVatReturnId = _taxModel.AddVatReturn(viewModel.SelectedVatObligation.Start,
                viewModel.SelectedVatObligation.End,
                viewModel.SelectedVatObligation.Due,
                viewModel.SelectedVatObligation.PeriodKey,
                "From HMRC Making Tax Digital",
                vatScheme);

        }

        public void LoadLookupData(HmrcVatObligationsViewModel viewModel)
        {
            
        }

        public void LoadRecordData(HmrcVatObligationsViewModel viewModel)
        {
            
        }


        public async Task LoadDataAsync(HmrcVatObligationsViewModel viewModel)
        {
            var testHeader = "";

            // In sandbox mode a fixed test header value is sent; otherwise the header value stays
            // empty.
            if (Config.Sandbox)
            {
                  testHeader = "QUARTERLY_ONE_MET"; 
            }
           
            var cancellationTokenSource = new CancellationTokenSource();

            string vatRegNo = _configModel.VatRegNo;

            // Strips a leading GB in any letter case, since the check upper-cases the number.
            // Example: gb123 becomes 123, with the rest kept as typed.
            if (vatRegNo.ToUpper().StartsWith("GB"))
            {
                vatRegNo = vatRegNo.Substring(2);
            }

            //1. First refresh tokens as they will be out of date.
            var tokens = await _hmrcVatApi.RefreshAuthTokens(_configModel.HmrcRefreshToken, cancellationTokenSource.Token);

            //2. Update the model
            if (tokens != null)
            {
                // Stored before the obligations request, which reads HmrcAuthToken from
                // configuration. When the refresh returns null, the earlier stored tokens stay in
                // use.
                _configModel.HmrcRefreshToken = tokens.RefreshToken;
                _configModel.HmrcAuthToken = tokens.AccessToken;
            }

            //3. Get Vat Obligations
            var openObligations = await _hmrcVatApi.GetVatObligationsOpenAsync(_configModel.HmrcAuthToken, vatRegNo, cancellationTokenSource.Token, _hmrcClientSecurityDataBuilder.GetHmrcSecurityData(), testHeader);

            // A fresh collection replaces any earlier list on each load, and only obligations
            // whose status is O are added.
            viewModel.VatObligations = new TrackableObservableCollection<HmrcVatObligation>();

            foreach (var vatObligation in openObligations.Obligations)
            {
                if (vatObligation.Status == "O")
                {
                    viewModel.VatObligations.Add(vatObligation);
                }
            }
        }
    }
}
