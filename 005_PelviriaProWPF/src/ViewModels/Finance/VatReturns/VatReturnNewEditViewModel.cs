/*
 * Backs the window for creating, editing, generating, exporting and submitting one VAT return,
 * identified by VatReturnId. The data adapter fills the bindable properties from the model on
 * construction and after generation, and writes them back on save, submit and close. Edits to the
 * header fields set HasChanges, which together with VatReturnId and IsCompleted decides whether
 * each command may run. A return is submitted either to HMRC through the adapter (MTD returns) or
 * completed by hand; both paths save, close the return and post VatReturnEditedMessage on the
 * message bus.
 */
#region Using Directives

using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.Diagnostics;
using System.Threading.Tasks;
using System.Windows.Input;
using Pelviria.Hmrc;
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.Classes.Export.CSV.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Finance.VatReturns.Interfaces;
using Pelviria.Pro.WPF.Views.Finance.VatReturns;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.Processes;
using Pelviria.Shared;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;
using IXTETOR;
using IXTETOR.Data;
using IXTETOR.DAL.Interfaces;

#endregion

namespace Pelviria.Pro.WPF.ViewModels.Finance.VatReturns
{
    public class VatReturnNewEditViewModel : ViewModelBase
    {
        #region - - - - - - Fields - - - - - -

        /// <summary>
        /// Does the heavy work: builds the return's box values and supplies the VatReturnItem rows
        /// for export when no CsvData is held.
        /// </summary>
        private readonly ITaxDynamic _taxModel;
        /// <summary>
        /// Moves data between this view model and the model, and performs the HMRC submission, data
        /// save and close steps used by the commands.
        /// </summary>
        private readonly IVatReturnNewEditViewModelDataAdapter<VatReturnNewEditViewModel> _viewModelDataAdapter;
        private readonly ICsvFileExporter<VatReturnItem> _csvFileExporter;
        private readonly IMessageBus _messageBus;
        private readonly IViewFactory _viewFactory;
        private bool _isEditing;
        /// <summary>
        /// Backing fields below only raise change notification through their properties; only some
        /// of those properties also set HasChanges.
        /// </summary>
        private int _vatSchemeId;
        private string _description;
        private string _comments;
        private DateTime? _startDate;
        private DateTime? _endDate;
        private DateTime? _dueDate;
        private bool _isCompleted;
        private int _vatReturnId;
        private bool _isMtdVatReturn;
        private DateTime? _submissionDate;
        private DateTime? _hmrcProcessingDate;
        private string _hmrcFormBundleNumber;
        private string _hmrcPaymentIndicator;
        private string _hmrcChargeRefNumber;
        private decimal _box1VatDueSales;
        private decimal _box2VatDueAcquisitions;
        private decimal _box3TotalVatDue;
        private decimal _box4VatReclaimedCurrentPeriod;
        private decimal _box5NetVatDue;
        /// <summary>
        /// Boxes 6 to 9 are held as whole numbers (int), unlike the decimal VAT amounts in boxes 1
        /// to 5.
        /// </summary>
        private int _box6TotalValueSalesExVat;
        private int _box7TotalValuePurchasesExVat;
        private int _box8TotalValueGoodsSupplied;
        private int _box9TotalAcquisitionsExVat;
        private string _hmrcPeriodKey;
        /// <summary>
        /// Both flags start true so a freshly built view model reads as neither submitted nor
        /// completed until the load says otherwise.
        /// </summary>
        private bool _notSubmitted = true;
        private bool _notCompleted = true;
        private RelayCommand _generateVatReturnCommand;
        private RelayCommand _saveVatReturnCommand;
        private RelayCommand _exportVatReturnCommand;
        private RelayCommand _submitVatReturnCommand;
        /// <summary>
        /// Neutral wording shown until Box3 or Box4 changes and UpdateBox5Label picks one side.
        /// </summary>
        private string _box5LabelText = "NET VAT to be paid to HMRC, or be reclaimed by you";
        private RelayCommand _closingCommand;

        #endregion

        #region - - - - - - Constructors - - - - - -

        public VatReturnNewEditViewModel(
            int vatReturnId, 
            ITaxDynamic taxModel,
            IVatReturnNewEditViewModelDataAdapter<VatReturnNewEditViewModel> viewModelDataAdapter,
            ICsvFileExporter<VatReturnItem> csvFileExporter,
            IUserNotification userNotification,
            IMessageBus messageBus,
            IViewFactory viewFactory,
            IAttributeValidator attributeValidator
            ) : base(attributeValidator)
        {
            // VatReturnId must be set before the load, because the adapter reads this instance to
            // know which return to fetch.
            VatReturnId = vatReturnId;
            _taxModel = taxModel;
            _viewModelDataAdapter = viewModelDataAdapter;
            _csvFileExporter = csvFileExporter;
            _messageBus = messageBus;
            _viewFactory = viewFactory;
            UserNotification = userNotification;
            // The load fills the properties through their setters, so values it assigns raise
            // notifications here.
            LoadDataFromModel();
            // Runs after the load, since IsEditing is only changed by the load at this point and
            // decides the title text.
            SetWindowTitle();
            HelpButtonUrl = "https://www.vendor-help.example/Help/finance_vat_returns_edit_vat_return_window";
        }

        /// <summary>
        /// Leaves every injected dependency null and loads nothing, so only plain property state is
        /// usable on an instance built this way.
        /// </summary>
        public VatReturnNewEditViewModel()
        {
        }

        #endregion

        #region - - - - - - Properties - - - - - -

        public Dictionary<int, string> VatSchemes { get; set; }

        /// <summary>
        /// When non-null, ExportVatReturn decodes rows from this through the adapter instead of
        /// asking the tax model.
        /// </summary>
        public string CsvData { get; set; }

        public bool IsEditing
        {
            get
            {
                return _isEditing;
            }
            set
            {
                if (value == _isEditing)
                    return;
                _isEditing = value;
                OnPropertyChanged("IsEditing");
            }
        }

        public int VatSchemeId
        {
            get
            {
                return _vatSchemeId;
            }
            set
            {
                if (value == _vatSchemeId)
                    return;
                _vatSchemeId = value;
                OnPropertyChanged("VatSchemeId");
                // Marks unsaved changes, which disables Export, Generate and Submit and enables
                // Save while the return is not completed.
                HasChanges = true;
            }
        }

        /// <summary>
        /// The {0} placeholder is filled with the Display name, so an empty value reports
        /// "Description is required."
        /// </summary>
        [Required(ErrorMessage = "{0} is required.")]
        [Display(Name = "Description")]
        public string Description
        {
            get
            {
                return _description;
            }
            set
            {
                if (value == _description)
                    return;
                _description = value;
                OnPropertyChanged("Description");
                HasChanges = true;
            }
        }

        public string Comments
        {
            get
            {
                return _comments;
            }
            set
            {
                if (value == _comments)
                    return;
                _comments = value;
                OnPropertyChanged("Comments");
                HasChanges = true;
            }
        }

        [Required(ErrorMessage = "{0} is required.")]
        [Display(Name = "Start Date")]
        public DateTime? StartDate
        {
            get
            {
                return _startDate;
            }
            set
            {
                // Nullable<DateTime>.Equals works even when the new value is null, because
                // Nullable is a struct.
                if (value.Equals(_startDate))
                    return;
                _startDate = value;
                OnPropertyChanged("StartDate");
                HasChanges = true;
            }
        }
                
        [Required(ErrorMessage = "{0} is required.")]
        [Display(Name = "End Date")]
        public DateTime? EndDate
        {
            get
            {
                return _endDate;
            }
            set
            {
                if (value.Equals(_endDate))
                    return;
                _endDate = value;
                OnPropertyChanged("EndDate");
                HasChanges = true;
            }
        }
        
        [Required(ErrorMessage = "{0} is required.")]
        [Display(Name = "Due Date")]
        public DateTime? DueDate
        {
            get
            {
                return _dueDate;
            }
            set
            {
                if (value.Equals(_dueDate))
                    return;
                _dueDate = value;
                OnPropertyChanged("DueDate");
                HasChanges = true;
            }
        }

        public bool IsCompleted
        {
            get
            {
                return _isCompleted;
            }
            set
            {
                if (value == _isCompleted)
                    return;
                _isCompleted = value;
                OnPropertyChanged("IsCompleted");
                // Keeps NotCompleted as the exact inverse of IsCompleted for bindings that need
                // the negated flag.
                NotCompleted = !IsCompleted;
                // The assigned value is ignored; this only raises the notification so the computed
                // AreDatePickersEnabled is re-read.
                AreDatePickersEnabled = true;
            }
        }

        public int VatReturnId
        {
            get
            {
                return _vatReturnId;
            }
            set
            {
                if (value == _vatReturnId)
                    return;
                _vatReturnId = value;
                OnPropertyChanged("VatReturnId");
            }
        }
                  
        public bool IsMtdVatReturn
        {
            get
            {
                return _isMtdVatReturn;
            }
            set
            {
                if (value == _isMtdVatReturn)
                    return;
                _isMtdVatReturn = value;
                OnPropertyChanged("IsMtdVatReturn");
                // Same refresh trick as in IsCompleted, because the date pickers depend on this
                // flag too.
                AreDatePickersEnabled = true;
            }
        }

        public DateTime? SubmissionDate
        {
            get
            {
                return _submissionDate;
            }
            set
            {
                if (value.Equals(_submissionDate))
                    return;
                _submissionDate = value;
                OnPropertyChanged("SubmissionDate");
                HasChanges = true;
            }
        }
               
        /// <summary>
        /// The HMRC fields and box values below do not set HasChanges, so reloading them after
        /// generation leaves the committed-state commands enabled.
        /// </summary>
        public DateTime? HmrcProcessingDate
        {
            get
            {
                return _hmrcProcessingDate;
            }
            set
            {
                if (value.Equals(_hmrcProcessingDate))
                    return;
                _hmrcProcessingDate = value;
                OnPropertyChanged("HmrcProcessingDate");
            }
        }

        public string HmrcFormBundleNumber
        {
            get
            {
                return _hmrcFormBundleNumber;
            }
            set
            {
                if (value == _hmrcFormBundleNumber)
                    return;
                _hmrcFormBundleNumber = value;
                OnPropertyChanged("HmrcFormBundleNumber");
            }
        }
        
        public string HmrcPaymentIndicator
        {
            get
            {
                return _hmrcPaymentIndicator;
            }
            set
            {
                if (value == _hmrcPaymentIndicator)
                    return;
                _hmrcPaymentIndicator = value;
                OnPropertyChanged("HmrcPaymentIndicator");
            }
        }
        
        public string HmrcChargeRefNumber
        {
            get
            {
                return _hmrcChargeRefNumber;
            }
            set
            {
                if (value == _hmrcChargeRefNumber)
                    return;
                _hmrcChargeRefNumber = value;
                OnPropertyChanged("HmrcChargeRefNumber");
            }
        }
        
        public decimal Box1VatDueSales
        {
            get
            {
                return _box1VatDueSales;
            }
            set
            {
                if (value == _box1VatDueSales)
                    return;
                _box1VatDueSales = value;
                OnPropertyChanged("Box1VatDueSales");
            }
        }
      
        public decimal Box2VatDueAcquisitions
        {
            get
            {
                return _box2VatDueAcquisitions;
            }
            set
            {
                if (value == _box2VatDueAcquisitions)
                    return;
                _box2VatDueAcquisitions = value;
                OnPropertyChanged("Box2VatDueAcquisitions");
            }
        }
       
        public decimal Box3TotalVatDue
        {
            get
            {
                return _box3TotalVatDue;
            }
            set
            {
                if (value == _box3TotalVatDue)
                    return;
                _box3TotalVatDue = value;
                OnPropertyChanged("Box3TotalVatDue");
                // The Box5 label depends on Box3 minus Box4, so a change to either recomputes it.
                UpdateBox5Label();
            }
        }
        
        public decimal Box4VatReclaimedCurrentPeriod
        {
            get
            {
                return _box4VatReclaimedCurrentPeriod;
            }
            set
            {
                if (value == _box4VatReclaimedCurrentPeriod)
                    return;
                _box4VatReclaimedCurrentPeriod = value;
                OnPropertyChanged("Box4VatReclaimedCurrentPeriod");
                UpdateBox5Label();
            }
        }

        /// <summary>
        /// Chooses the Box5 caption from the sign of Box3 minus Box4: Box3 500 and Box4 200 give
        /// 300, above zero, so the pay-to-HMRC text shows; equal boxes give 0, which falls to the
        /// reclaim text.
        /// </summary>
        private void UpdateBox5Label()
        {
            if ((Box3TotalVatDue - Box4VatReclaimedCurrentPeriod) > 0)
            {
                Box5LabelText = "NET VAT to be paid to HMRC";
            }
            else
            {
                Box5LabelText = "NET VAT to be reclaimed by you";
            }
        }
        
        /// <summary>
        /// Stored as supplied by the model; it is not derived from Box3 and Box4 here.
        /// </summary>
        public decimal Box5NetVatDue
        {
            get
            {
                return _box5NetVatDue;
            }
            set
            {
                if (value == _box5NetVatDue)
                    return;
                _box5NetVatDue = value;
                OnPropertyChanged("Box5NetVatDue");
            }
        }       

        public int Box6TotalValueSalesExVat
        {
            get
            {
                return _box6TotalValueSalesExVat;
            }
            set
            {
                if (value == _box6TotalValueSalesExVat)
                    return;
                _box6TotalValueSalesExVat = value;
                OnPropertyChanged("Box6TotalValueSalesExVat");
            }
        }
        
        public int Box7TotalValuePurchasesExVat
        {
            get
            {
                return _box7TotalValuePurchasesExVat;
            }
            set
            {
                if (value == _box7TotalValuePurchasesExVat)
                    return;
                _box7TotalValuePurchasesExVat = value;
                OnPropertyChanged("Box7TotalValuePurchasesExVat");
            }
        }
        
        public int Box8TotalValueGoodsSupplied
        {
            get
            {
                return _box8TotalValueGoodsSupplied;
            }
            set
            {
                if (value == _box8TotalValueGoodsSupplied)
                    return;
                _box8TotalValueGoodsSupplied = value;
                OnPropertyChanged("Box8TotalValueGoodsSupplied");
            }
        }
        
        public int Box9TotalAcquisitionsExVat
        {
            get
            {
                return _box9TotalAcquisitionsExVat;
            }
            set
            {
                if (value == _box9TotalAcquisitionsExVat)
                    return;
                _box9TotalAcquisitionsExVat = value;
                OnPropertyChanged("Box9TotalAcquisitionsExVat");
            }
        }
        
        public string HmrcPeriodKey
        {
            get
            {
                return _hmrcPeriodKey;
            }
            set
            {
                if (value == _hmrcPeriodKey)
                    return;
                _hmrcPeriodKey = value;
                OnPropertyChanged("HmrcPeriodKey");
            }
        }

        public bool NotSubmitted
        {
            get
            {
                return _notSubmitted;
            }
            set
            {
                if (value == _notSubmitted)
                    return;
                _notSubmitted = value;
                OnPropertyChanged("NotSubmitted");
            }
        }
        
        public bool NotCompleted
        {
            get
            {
                return _notCompleted;
            }
            set
            {
                if (value == _notCompleted)
                    return;
                _notCompleted = value;
                OnPropertyChanged("NotCompleted");
            }
        }

        /// <summary>
        /// Enabled only when the return is neither MTD nor completed, e.g. MTD false and completed
        /// false gives true, either flag true gives false.
        /// </summary>
        public bool AreDatePickersEnabled
        {
            get
            {
                return IsMtdVatReturn == false &&
                       IsCompleted == false;
            }
            set
            {
                // Any set just raises notification; the getter always recomputes from the two
                // flags.
                OnPropertyChanged("AreDatePickersEnabled");
            }
        }

        #endregion

        #region - - - - - - Methods - - - - - -

        public override void LoadDataFromModel()
        {
            // Hands the whole instance to the adapter, which sets the properties directly.
            _viewModelDataAdapter.LoadDataFromModel(this);
        }
        
        public override async Task SaveDataToModelAsync()
        {
            // The adapter save runs on a pool thread so the window stays responsive.
            await Task.Run(() =>
            {
                _viewModelDataAdapter.SaveDataToModel(this);
            });
            // Posted after the save finishes, with the id sent as a string, so listeners reload a
            // saved state.
            _messageBus.PostNotification(nameof(Messages.VatReturnEditedMessage), VatReturnId.ToString());
        }
        
        public override void SetWindowTitle()
        {
            WindowTitle = IsEditing ? "Edit VAT Return" : "New VAT Return";
        }
       
        public string Box5LabelText
        {
            get
            {
                return _box5LabelText;
            }
            set
            {
                if (value == _box5LabelText)
                    return;
                _box5LabelText = value;
                OnPropertyChanged("Box5LabelText");
            }
        }
        
        public ICommand GenerateVatReturnCommand
        {
            get
            {
                // Created once on first access; Generate may run only when the return is saved,
                // unchanged and not completed.
                return _generateVatReturnCommand ?? (_generateVatReturnCommand = new RelayCommand(GenerateVatReturn,
                    IsVatReturnComittedToModel));
            }
        }
      
        /// <summary>
        /// Generates the return in the model off the UI thread, then reloads every property so the
        /// box values appear; any failure is traced and shown, and the wait cursor is always
        /// cleared.
        /// </summary>
        private async void GenerateVatReturn()
        { 
            UseWaitCursor = true;
            try
            {
                await Task.Run(() =>
                {
                    _taxModel.GenerateVatReturn(VatReturnId);
                });
                // Runs after the await, back on the calling context, so the property updates raise
                // their notifications from there.
                LoadDataFromModel();
            }
            catch (Exception e)
            {
                Trace.TraceError("VatReturnNewEditViewModel.GenerateVatReturn - Exception: " + Exceptions.ToString(e));
                UserNotification.PresentErrorMessageToUser("Could Not Generate VAT Return", "Could not generate VAT Return." + System.Environment.NewLine + System.Environment.NewLine + "EXCEPTION: " + Exceptions.ToString(e));
            }
            finally
            {
                UseWaitCursor = false;
            }
        }
                
        public ICommand SaveVatReturnCommand
        {
            get
            {
                // Save is offered only while there are unsaved changes and the return is not
                // completed.
                return _saveVatReturnCommand ?? (_saveVatReturnCommand = new RelayCommand(SaveVatReturn, IsSaveCommandEnabled));
            }
        }

        /// <summary>
        /// Validates first and stops silently when a ValidationException is thrown; otherwise
        /// saves, clears HasChanges and confirms to the user.
        /// </summary>
        private async void SaveVatReturn()
        {
            try
            {
                Validate();
            }
            catch (ValidationException)
            {
                return; 
            }
            UseWaitCursor = true;
            await SaveDataToModelAsync();
            UseWaitCursor = false;
            // Clearing the flag after the save re-enables Export, Generate and Submit through
            // their predicates.
            HasChanges = false;
            UserNotification.PresentInformationMessageToUser("VAT Return Saved", "VAT Return Saved OK.");
        }
        
        private bool IsSaveCommandEnabled()
        {
            return HasChanges && IsCompleted == false;
        }
        
        public ICommand ExportVatReturnCommand
        {
            get
            {
                return _exportVatReturnCommand ?? (_exportVatReturnCommand = new RelayCommand(ExportVatReturn, IsExportCommandEnabled));
            }
        }

        /// <summary>
        /// Collects the rows to export, either from the model or from CsvData, and passes them to
        /// the CSV exporter; the success message shows only when Export returns true.
        /// </summary>
        private async void ExportVatReturn()
        {
            UseWaitCursor = true;
            List<VatReturnItem> vatReturnData;
            if (CsvData == null)
            {
                // No stored CSV, so the rows are fetched from the tax model on a pool thread.
                vatReturnData = await Task.Run(() => _taxModel.GetVatReturnData(VatReturnId));
            }
            else
            {
                // Stored CSV present, so the adapter turns it back into rows instead of querying
                // the model.
                vatReturnData = _viewModelDataAdapter.DecodeCsvData(this);
            }
            if (_csvFileExporter.Export(vatReturnData))
            {
                UserNotification.PresentInformationMessageToUser("CSV File Exported", "VAT Return Exported to CSV OK.");
            }
            UseWaitCursor = false;
        }
        
        private bool IsExportCommandEnabled()
        {
            // Export needs a return that exists (non-zero id) and has no unsaved edits, so the
            // exported data matches what is stored.
            return VatReturnId != 0 && HasChanges == false;
        }
        
        public ICommand SubmitVatReturnCommand
        {
            get
            {
                // Uses the same saved, unchanged and not completed gate as Generate.
                return _submitVatReturnCommand ?? (_submitVatReturnCommand = new RelayCommand(SubmitVatReturn, IsVatReturnComittedToModel));
            }
        }


        /// <summary>
        /// Takes one of two paths by IsMtdVatReturn: the MTD path sends the return to HMRC after
        /// two confirmation dialogs, the other completes it by hand once a submission date is set.
        /// </summary>
        private async void SubmitVatReturn()
        {
            Trace.TraceInformation("VatReturnNewEditViewModel.SubmitVatReturnCommand().");
            if (IsMtdVatReturn) // Submit E-VAT
            {
                Trace.TraceInformation("VatReturnNewEditViewModel.SubmitVatReturnCommand() - IsMtdVatReturn == TRUE.");
                var view1 = _viewFactory.CreateSubmitVatReturnConfirmationView();
                // Both dialogs must return true; cancelling either ends the command with nothing
                // sent.
                if (view1.ShowDialog() == true)
                {
                    var view2 = _viewFactory.CreateHmrcVatReturnConfirmationView();
                    if (view2.ShowDialog() == true)
                    {
                        // Submit Vat Return
                        try
                        {
                            Trace.TraceInformation("VatReturnNewEditViewModel.SubmitVatReturnCommand() - Submitting VAT Return.");

                            // When the adapter reports false, none of the save and close steps run
                            // and no message is shown.
                            if (await _viewModelDataAdapter.SubmitVatReturnToHmrcAsync(this))
                            {
                                UseWaitCursor = true;

                                Trace.TraceInformation("VatReturnNewEditViewModel.SubmitVatReturnCommand() - Saving CSV data to model.");
                                // Order matters here: return data is saved, then the properties,
                                // then the return is closed, so closing acts on what was
                                // submitted.
                                await _viewModelDataAdapter.SaveVatReturnData(this);
                                Trace.TraceInformation("VatReturnNewEditViewModel.SubmitVatReturnCommand() - Saving data to model.");
                                // SaveDataToModelAsync also posts VatReturnEditedMessage, so
                                // listeners get the message twice on this path.
                                await SaveDataToModelAsync();
                                HasChanges = false;
                                Trace.TraceInformation("VatReturnNewEditViewModel.SubmitVatReturnCommand() - Completing VAT return.");
                                await _viewModelDataAdapter.CloseVatReturn(this);
                                _messageBus.PostNotification(nameof(Messages.VatReturnEditedMessage), VatReturnId.ToString());
                            
                                UseWaitCursor = false;

                                UserNotification.PresentInformationMessageToUser("VAT Return Submitted", "VAT Return Submitted OK.");
                            }
                        }
                        catch (HmrcException e)
                        {
                            string errorMessage = BuildHmrcExceptionMessage(e);
                            UserNotification.PresentErrorMessageToUser("Could Not Submit VAT Return", "Could not Submit VAT Return to HMRC." + System.Environment.NewLine + System.Environment.NewLine + errorMessage);
                        }
                        catch (System.Web.HttpException e)
                        {
                            string errorMessage = BuildHttpExceptionMessage(e);
                            UserNotification.PresentErrorMessageToUser("Could Not Submit VAT Return", "Could not Submit VAT Return to HMRC." + System.Environment.NewLine + System.Environment.NewLine +
                                "You may need to re-authorise Pelviria Pro to access your HMRC account." + System.Environment.NewLine + System.Environment.NewLine +
                                "See https://www.vendor-help.example/Help/vat-settings." + System.Environment.NewLine + System.Environment.NewLine + errorMessage);
                        }
                        catch (System.Exception e)
                        {
                            string errorMessage = BuildExceptionMessage(e);
                            UserNotification.PresentErrorMessageToUser("Could Not Submit VAT Return", "Could not Submit VAT Return to HMRC." + System.Environment.NewLine + System.Environment.NewLine + errorMessage);
                        }
                    }
                }
            }
            else // Complete Manually
            {
                Trace.TraceInformation("VatReturnNewEditViewModel.SubmitVatReturnCommand() - IsMtdVatReturn == FALSE.");
                // A hand-completed return cannot be closed without a submission date; the user is
                // told and nothing is saved.
                if (SubmissionDate == null)
                {
                    UserNotification.PresentErrorMessageToUser("Submitted Date Required", "Please select a submitted date.");
                    return; // ... Return.
                }
                var view = _viewFactory.CreateCompleteVatReturnConfirmationView(); // ... Create Confirmation View.
                if (view.ShowDialog() == true) // ... Show Confirmation View.
                {
                    UseWaitCursor = true;
                    try
                    {
                        // Saves the return data and then closes it, the same order as the MTD path
                        // but without sending anything to HMRC.
                        await _viewModelDataAdapter.SaveVatReturnData(this);
                        await _viewModelDataAdapter.CloseVatReturn(this);
                        _messageBus.PostNotification(nameof(Messages.VatReturnEditedMessage), VatReturnId.ToString());
                    }
                    catch (System.Exception e)
                    {
                        UseWaitCursor = false;
                        Trace.TraceError("VatReturnNewEditViewModel.SubmitVatReturn - Exception: " + Exceptions.ToString(e));
                        UserNotification.PresentErrorMessageToUser("Could Not Complete VAT Return", "Could not complete VAT Return." + System.Environment.NewLine + System.Environment.NewLine + "EXCEPTION: " + Exceptions.ToString(e));
                        // Returns early so the success message below is skipped; the finally block
                        // still runs on the way out.
                        return;
                    }
                    finally
                    {
                        UseWaitCursor = false;
                    }

                    // Reached only when both adapter calls and the notification post finished
                    // without throwing.
                    UserNotification.PresentInformationMessageToUser("VAT Return Completed", "VAT Return Completed OK.");
                }
            }
        }

        /// <summary>
        /// Builds the user text from the HMRC error: main message and code, then each additional
        /// error on its own line. With main "M" code "C" and one extra error "A" code "B" it
        /// returns "M (C)", two newlines, "Additional information: A (B)" and a newline.
        /// </summary>
        private string BuildHmrcExceptionMessage(HmrcException e)
        {
            string additionalInformation = "";
            // A null Errors list makes the lifted comparison false, so the additional section is
            // left out.
            if (e.Errors.Errors?.Count > 0)
            {
                additionalInformation += System.Environment.NewLine + System.Environment.NewLine + "Additional information: ";
                foreach (HmrcJsonAdditionalError additionalError in e.Errors.Errors)
                {
                    additionalInformation += additionalError.Message + " (" + additionalError.Code + ")" + System.Environment.NewLine;
                }
            }

            Trace.TraceError("VatReturnNewEditViewModelDataAdapter.SubmitVatReturnToHmrcAsync - HmrcException: " + e.Errors.Message + " (" + e.Errors.Code + ")" + additionalInformation);
            Trace.TraceError("VatReturnNewEditViewModelDataAdapter.SubmitVatReturnToHmrcAsync - Exception: " + Exceptions.ToString(e));
            return e.Errors.Message + " (" + e.Errors.Code + ")" + additionalInformation;
        }

        /// <summary>
        /// Traces the full exception and returns the HTTP status and message, e.g. a 500 status
        /// gives "ERROR: 500 - " followed by the message.
        /// </summary>
        private string BuildHttpExceptionMessage(System.Web.HttpException e)
        {
            Trace.TraceError("VatReturnNewEditViewModelDataAdapter.SubmitVatReturnToHmrcAsync - Exception: " + Exceptions.ToString(e));
            Trace.TraceError("VatReturnNewEditViewModelDataAdapter.SubmitVatReturnToHmrcAsync - Exception: " + Exceptions.ToString(e));
            return string.Format("ERROR: {0} - {1}", e.GetHttpCode(), e.Message);
        }
        
        /// <summary>
        /// Traces the full exception and returns its full text, prefixed with "EXCEPTION: ".
        /// </summary>
        private string BuildExceptionMessage(Exception e)
        {
            Trace.TraceError("VatReturnNewEditViewModelDataAdapter.SubmitVatReturnToHmrcAsync - Exception: " + Exceptions.ToString(e));
            Trace.TraceError("VatReturnNewEditViewModelDataAdapter.SubmitVatReturnToHmrcAsync - Exception: " + Exceptions.ToString(e));
            return "EXCEPTION: " + Exceptions.ToString(e);
        }

        public ICommand ClosingCommand
        {
            get
            {
                // Always executable, so the close-time check runs whatever the return's state.
                return _closingCommand ?? (_closingCommand = new RelayCommand(Closing, () => true));
            }
        }

        /// <summary>
        /// Offers to save only when there are unsaved edits; declining closes without saving. It
        /// calls SaveDataToModelAsync directly, without the Validate step that SaveVatReturn runs.
        /// </summary>
        private async void Closing()
        {
            if (HasChanges)
            {
                if (UserNotification.AskUserConfirmation("Save Changes", "You have unsaved changes to this VAT Return." + System.Environment.NewLine + System.Environment.NewLine +
                    "Would you like to save changes before closing?"))
                {
                    await SaveDataToModelAsync();
                    UserNotification.PresentInformationMessageToUser("Changes Saved", "Your changes have been saved.");
                }
            }
        }

        // Helpers
        private bool IsVatReturnComittedToModel()
        {
            // True only for a return that exists (non-zero id), has no unsaved edits and is not
            // completed; Generate and Submit share this gate so they work on stored data.
            return VatReturnId != 0 && !HasChanges && IsCompleted == false;
        }

        #endregion
    }
}
