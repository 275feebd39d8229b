/*
 * Moves a single VAT return between VatReturnNewEditViewModel and the tax data model, and submits
 * it to HMRC. LoadDataFromModel fills the VAT scheme lookup first. It then loads the stored record
 * when VatReturnId is non-zero, or takes the configured default scheme for a new return.
 * SaveDataToModel copies every field back, inserting when the id is 0 and writing the new id onto
 * the view model. SubmitVatReturnToHmrcAsync refreshes the stored HMRC tokens, sends boxes 1 to 9
 * and copies the receipt onto the view model. SaveVatReturnData and DecodeCsvData keep the
 * return's line items as compressed JSON in CsvData.
 */
using System.Collections.Generic;
using System.Diagnostics;
using System.Threading;
using System.Threading.Tasks;
using Pelviria.Hmrc;
using Pelviria.Hmrc.SecurityHeaders;
using Pelviria.Pro.WPF.ViewModels.Finance.VatReturns.Interfaces;
using Pelviria.Shared;

namespace Pelviria.Pro.WPF.ViewModels.Finance.VatReturns
{
    public class VatReturnNewEditViewModelDataAdapter: IVatReturnNewEditViewModelDataAdapter<VatReturnNewEditViewModel>
    {
        private readonly IXTETOR.DAL.Interfaces.ITaxDynamic _taxModel;
        /// <summary>
        /// Supplies the default VAT scheme, the VAT registration number and the HMRC tokens. The
        /// token refresh during submission writes new tokens back into it.
        /// </summary>
        private readonly IXTETOR.DAL.Interfaces.IConfigDynamic _configModel;
        /// <summary>
        /// Packs the JSON of the line items into CsvData and unpacks it again in DecodeCsvData.
        /// </summary>
        private readonly IXTETOR.classes.Compression.IStringCompressor _stringCompressor;
        private readonly IHmrcVatApi _hmrcVatApi;
        private readonly IHmrcClientSecurityDataBuilder _hmrcClientSecurityDataBuilder;

        public VatReturnNewEditViewModelDataAdapter(IXTETOR.DAL.Interfaces.ITaxDynamic taxModel, 
                                                    IXTETOR.DAL.Interfaces.IConfigDynamic configModel, 
                                                    IXTETOR.classes.Compression.IStringCompressor stringCompressor,
                                                    IHmrcVatApi hmrcVatApi,
                                                    IHmrcClientSecurityDataBuilder hmrcClientSecurityDataBuilder)

        {
            _taxModel = taxModel;
            _configModel = configModel;
            _stringCompressor = stringCompressor;
            _hmrcVatApi = hmrcVatApi;
            _hmrcClientSecurityDataBuilder = hmrcClientSecurityDataBuilder;
        }

        /// <summary>
        /// The lookup runs first, so VatSchemes already holds its entries when VatSchemeId is
        /// assigned below.
        /// </summary>
        public void LoadDataFromModel(VatReturnNewEditViewModel viewModel)
        {
            LoadLookupData(viewModel);

            // A VatReturnId of 0 marks a new return that has not yet been saved.
            if (viewModel.VatReturnId != 0)
            {
                LoadRecordData(viewModel);
                viewModel.IsEditing = true;
            }
            else
            {
                viewModel.IsEditing = false;
                // A null configured scheme falls back to 0.
                viewModel.VatSchemeId = _configModel.TaxVatScheme ?? 0;
            }
        }

        public void LoadDataFromModel(VatReturnNewEditViewModel viewModel, CancellationToken cancellationToken)
        {
        }

        public void SaveDataToModel(VatReturnNewEditViewModel viewModel)
        {
            // A new entity is built from all the view model's fields each time, including the HMRC
            // receipt fields and CsvData.
            var dbVatReturn = new IXTETOR.db.VatReturn()
            {
                VatReturnId = viewModel.VatReturnId,
                Description = viewModel.Description,
                Comments = viewModel.Comments,
                StartDate = viewModel.StartDate,
                EndDate = viewModel.EndDate,
                DueDate = viewModel.DueDate,
                SubmissionDate = viewModel.SubmissionDate,
                IsComplete = viewModel.IsCompleted,
                VatSchemeId = viewModel.VatSchemeId,

                HMRCPeriodKey = viewModel.HmrcPeriodKey,
                HMRCChargeRefNumber = viewModel.HmrcChargeRefNumber,
                HMRCFormBundleNumber = viewModel.HmrcFormBundleNumber,
                HMRCPaymentIndicator = viewModel.HmrcPaymentIndicator,
                HMRCProcessingDate = viewModel.HmrcProcessingDate,

                VatDueSales = viewModel.Box1VatDueSales,
                VatDueAcquisitions = viewModel.Box2VatDueAcquisitions,
                TotalVatDue = viewModel.Box3TotalVatDue,
                VatReclaimedCurrentPeriod = viewModel.Box4VatReclaimedCurrentPeriod,
                NetVatDue = viewModel.Box5NetVatDue,
                TotalValueSalesExVat = viewModel.Box6TotalValueSalesExVat,
                TotalValuePurchasesExVat = viewModel.Box7TotalValuePurchasesExVat,
                TotalValueGoodsSuppliedExVat = viewModel.Box8TotalValueGoodsSupplied,
                TotalAcquisitionsExVat = viewModel.Box9TotalAcquisitionsExVat,
                VatReturnCsvData = viewModel.CsvData,
            };

            // AddVatReturn's returned id is written back, so a second save from the same view
            // model goes to UpdateVatReturn instead of inserting again.
            if (viewModel.VatReturnId == 0)
            {
                viewModel.VatReturnId = _taxModel.AddVatReturn(dbVatReturn);
            }
            else
            {
                _taxModel.UpdateVatReturn(dbVatReturn);
            }
        }

        /// <summary>
        /// VatSchemes is replaced with a new dictionary on every call. Dictionary.Add throws
        /// ArgumentException if two schemes share a VatSchemeId.
        /// </summary>
        public void LoadLookupData(VatReturnNewEditViewModel viewModel)
        {
            List<IXTETOR.db.VatScheme> dbVatSchemes = _taxModel.GetVatSchemes();
            viewModel.VatSchemes = new Dictionary<int, string>();
            foreach (var dbVatScheme in dbVatSchemes)
            {
                viewModel.VatSchemes.Add(dbVatScheme.VatSchemeId, dbVatScheme.Description);
            }
        }

        public void LoadRecordData(VatReturnNewEditViewModel viewModel)
        {
            // Nullable database columns are mapped to defaults below: null amounts become 0, a
            // null scheme becomes 0 and a null IsComplete becomes false.
            var vatReturn = _taxModel.GetVatReturn(viewModel.VatReturnId);
            viewModel.Description = vatReturn.Description;
            viewModel.Comments = vatReturn.Comments;
            viewModel.StartDate = vatReturn.StartDate;
            viewModel.EndDate = vatReturn.EndDate;
            viewModel.DueDate = vatReturn.DueDate;
            viewModel.SubmissionDate = vatReturn.SubmissionDate;
            viewModel.VatSchemeId = vatReturn.VatSchemeId ?? 0;
            viewModel.IsCompleted = vatReturn.IsComplete ?? false;
            // A return counts as an MTD return only when it has a non-empty HMRC period key.
            viewModel.IsMtdVatReturn = !string.IsNullOrEmpty(vatReturn.HMRCPeriodKey);

            viewModel.HmrcPeriodKey = vatReturn.HMRCPeriodKey;

            viewModel.Box1VatDueSales = vatReturn.VatDueSales ?? 0;
            viewModel.Box2VatDueAcquisitions = vatReturn.VatDueAcquisitions ?? 0;
            viewModel.Box3TotalVatDue = vatReturn.TotalVatDue ?? 0;
            viewModel.Box4VatReclaimedCurrentPeriod = vatReturn.VatReclaimedCurrentPeriod ?? 0;
            viewModel.Box5NetVatDue = vatReturn.NetVatDue ?? 0;
            // Boxes 6 to 9 are held as whole numbers. Convert.ToInt32 on a decimal rounds to the
            // nearest integer with halves going to even, so 1234.5 becomes 1234 and 1235.5 becomes
            // 1236. Values outside the int range throw OverflowException.
            viewModel.Box6TotalValueSalesExVat = System.Convert.ToInt32(vatReturn.TotalValueSalesExVat ?? 0);
            viewModel.Box7TotalValuePurchasesExVat = System.Convert.ToInt32(vatReturn.TotalValuePurchasesExVat ?? 0);
            viewModel.Box8TotalValueGoodsSupplied = System.Convert.ToInt32(vatReturn.TotalValueGoodsSuppliedExVat ?? 0);
            viewModel.Box9TotalAcquisitionsExVat = System.Convert.ToInt32(vatReturn.TotalAcquisitionsExVat ?? 0);

            viewModel.HmrcChargeRefNumber = vatReturn.HMRCChargeRefNumber;
            viewModel.HmrcFormBundleNumber = vatReturn.HMRCFormBundleNumber;
            viewModel.HmrcPaymentIndicator = vatReturn.HMRCPaymentIndicator;
            viewModel.HmrcProcessingDate = vatReturn.HMRCProcessingDate;
            // A return counts as submitted once an HMRC processing date has been stored.
            viewModel.NotSubmitted = !viewModel.HmrcProcessingDate.HasValue;
            viewModel.CsvData = vatReturn.VatReturnCsvData;

            // Cleared after every field is copied, so a freshly loaded record starts out
            // unchanged.
            viewModel.HasChanges = false;
        }

        /// <summary>
        /// The receipt fields are set on the view model only. Nothing is written to the database
        /// here, so a later SaveDataToModel is what stores them.
        /// </summary>
        public async Task<bool> SubmitVatReturnToHmrcAsync(VatReturnNewEditViewModel viewModel)
        {
            Trace.TraceInformation("VatReturnNewEditViewModelDataAdapter.SubmitVatReturnToHmrcAsync().");

            string testHeader = "";
            // The sandbox setting only adds a trace line in this method.
            if (Pelviria.Hmrc.Config.Sandbox)
            {
                Trace.TraceInformation("VatReturnNewEditViewModelDataAdapter.SubmitVatReturnToHmrcAsync() - using SANDBOX.");
            }

            var cancellationTokenSource = new CancellationTokenSource();

            var vatRegNo = _configModel.VatRegNo;

            Trace.TraceInformation($"VatReturnNewEditViewModelDataAdapter.SubmitVatReturnToHmrcAsync() - vatRegNo:{vatRegNo}.");

            // The prefix check ignores case, so "gb123456789" and "GB123456789" both become
            // "123456789".
            if (vatRegNo.ToUpper().StartsWith("GB"))
            {
                vatRegNo = vatRegNo.Substring(2);
            }

            Trace.TraceInformation("VatReturnNewEditViewModelDataAdapter.SubmitVatReturnToHmrcAsync() - Getting Refresh Token.");
            // Get Refresh Token
            var refreshedTokens = await _hmrcVatApi.RefreshAuthTokens(_configModel.HmrcRefreshToken, cancellationTokenSource.Token);
            // When the refresh returns tokens, both are stored before the submission below reads
            // HmrcAuthToken. When it returns null, the previously stored access token is sent.
            if (refreshedTokens != null)
            {
                _configModel.HmrcRefreshToken = refreshedTokens.RefreshToken;
                _configModel.HmrcAuthToken = refreshedTokens.AccessToken;
            }

            Trace.TraceInformation("VatReturnNewEditViewModelDataAdapter.SubmitVatReturnToHmrcAsync() - Populate VatReturn object to pass to HMRC.");
            // Boxes 1 to 5 go through IXTETOR.Maths.Round before sending; boxes 6 to 9 are already
            // whole numbers.
            var vatReturn = new Pelviria.Shared.VatReturn()
            {
                finalised = true,
                periodKey = viewModel.HmrcPeriodKey,
                vatDueSales = IXTETOR.Maths.Round(viewModel.Box1VatDueSales),
                vatDueAcquisitions = IXTETOR.Maths.Round(viewModel.Box2VatDueAcquisitions),
                totalVatDue = IXTETOR.Maths.Round(viewModel.Box3TotalVatDue),
                vatReclaimedCurrPeriod = IXTETOR.Maths.Round(viewModel.Box4VatReclaimedCurrentPeriod),
                netVatDue = IXTETOR.Maths.Round(viewModel.Box5NetVatDue),
                totalValueSalesExVAT = viewModel.Box6TotalValueSalesExVat,
                totalValuePurchasesExVAT = viewModel.Box7TotalValuePurchasesExVat,
                totalValueGoodsSuppliedExVAT = viewModel.Box8TotalValueGoodsSupplied,
                totalAcquisitionsExVAT = viewModel.Box9TotalAcquisitionsExVat
            };

            Trace.TraceInformation("VatReturnNewEditViewModelDataAdapter.SubmitVatReturnToHmrcAsync() - Submitting via Pelviria HMRC API.");
            // HmrcAuthToken is read here, after the refresh above may have replaced it. Security
            // data is built fresh for this call.
            var hmrcResponse = await _hmrcVatApi.SubmitVatReturnAsync(_configModel.HmrcAuthToken, 
                                                                      vatRegNo, 
                                                                      vatReturn, 
                                                                      cancellationTokenSource.Token, 
                                                                      _hmrcClientSecurityDataBuilder.GetHmrcSecurityData(), 
                                                                      testHeader);


            viewModel.HmrcChargeRefNumber = hmrcResponse.ChargeRefNumber;
            viewModel.HmrcFormBundleNumber = hmrcResponse.FormBundleNumber;
            viewModel.HmrcPaymentIndicator = hmrcResponse.PaymentIndicator;
            // DateTime.Parse uses the current culture and throws FormatException on text it cannot
            // read. In that case NotSubmitted is left unchanged, although the three fields above
            // are already set.
            viewModel.HmrcProcessingDate = System.DateTime.Parse(hmrcResponse.ProcessingDate);
            viewModel.NotSubmitted = false;

            Trace.TraceInformation($"VatReturnNewEditViewModelDataAdapter.SubmitVatReturnToHmrcAsync() - " +
                                   $"VAT Return Submitted, " +
                                   $"HmrcChargeRefNumber:{viewModel.HmrcChargeRefNumber}, " +
                                   $"HmrcFormBundleNumber:{viewModel.HmrcFormBundleNumber}, " +
                                   $"HmrcPaymentIndicator:{viewModel.HmrcPaymentIndicator}, " +
                                   $"HmrcProcessingDate:{viewModel.HmrcProcessingDate}.");

            // Every path that completes returns true; failures surface as exceptions to the
            // caller.
            return true;
        }


        /// <summary>
        /// IsCompleted is set before the save, so the stored record has IsComplete true. For a new
        /// return, the save inserts it first, so CompleteVatReturn receives the new id.
        /// </summary>
        public async Task CloseVatReturn(VatReturnNewEditViewModel viewModel)
        {
            viewModel.IsCompleted = true;
            SaveDataToModel(viewModel);
            // The save above runs on the caller's thread; only CompleteVatReturn runs on the
            // thread pool.
            await Task.Run(() => _taxModel.CompleteVatReturn(viewModel.VatReturnId));
        }

        public async Task SaveVatReturnData(VatReturnNewEditViewModel viewModel)
        {
            // The line items are fetched on the thread pool, serialised to JSON and compressed
            // into CsvData. They reach the database only with the next SaveDataToModel.
            var vatData = await Task.Run(() => _taxModel.GetVatReturnData(viewModel.VatReturnId));
            var jsonVatData = IXTETOR.Helpers.SerialiseToJson(vatData);

            var compressedVatData = _stringCompressor.CompressString(jsonVatData);
            viewModel.CsvData = compressedVatData;
        }

        /// <summary>
        /// Reverses SaveVatReturnData by decompressing CsvData and then deserialising the JSON into
        /// VatReturnItem rows.
        /// </summary>
        public List<IXTETOR.Data.VatReturnItem> DecodeCsvData(VatReturnNewEditViewModel viewModel)
        {
            var decompressedString = _stringCompressor.DecompressString(viewModel.CsvData);

            return IXTETOR.Helpers.DeserialiseFromJson<List<IXTETOR.Data.VatReturnItem>>(decompressedString);
        }
    }
}
