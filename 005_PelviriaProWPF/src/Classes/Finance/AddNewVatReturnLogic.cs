/*
 * Starts a new VAT return, optionally linked to an HMRC Making Tax Digital obligation, and then
 * opens the VAT return editor for it. When a stored HMRC token exists and the user agrees, the
 * obligations are loaded through a view from the view factory and shown as a dialog, and the
 * chosen return id is taken from its view model. In every other path the id stays 0. Any exception
 * in that flow is caught and turned into an error message by one of three builders, and each
 * builder also writes trace errors.
 */
using System;
using System.Threading.Tasks;
using IXTETOR;
using IXTETOR.DAL.Interfaces;
using Pelviria.Hmrc;
using Pelviria.Pro.WPF.ViewModels.Finance.VatReturns;
using Pelviria.Pro.WPF.Views.Finance.VatReturns;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.WPF.Framework.Notifications;

namespace Pelviria.Pro.WPF.Classes.Finance
{
    public class AddNewVatReturnLogic : IAddNewVatReturnLogic
    {
        /// <summary>
        /// Used only for its HMRC token. Whether the token is present decides if the HMRC path is
        /// offered.
        /// </summary>
        private readonly IConfigDynamic _configModel;
        private readonly IUserNotification _userNotification;
        private readonly IViewFactory _viewFactory;

        public AddNewVatReturnLogic(IConfigDynamic configModel, IUserNotification userNotification, IViewFactory viewFactory)
        {
            _configModel = configModel;
            _userNotification = userNotification;
            _viewFactory = viewFactory;
        }

        /// <summary>
        /// Ends without opening the editor when the obligation list is empty, when the dialog is
        /// not confirmed, or when an exception is caught. Otherwise the editor is opened, and id 0
        /// means no HMRC obligation was picked.
        /// </summary>
        public async Task AddNewVatReturn()
        {
            System.Diagnostics.Trace.TraceInformation($"{nameof(AddNewVatReturnLogic)}.{nameof(AddNewVatReturn)}().");

            // 0 is the id passed on when there is no token or the user declines. For example, an
            // empty token leads straight to the editor with id 0.
            int vatReturnId = 0;

            try
            {
                if (IsAuthorisedWithHmrc())
                {
                    System.Diagnostics.Trace.TraceInformation($"{nameof(AddNewVatReturnLogic)}.{nameof(AddNewVatReturn)}(). {nameof(IsAuthorisedWithHmrc)}() == TRUE");

                    if (_userNotification.AskUserConfirmation("HMRC Making Tax Digital", "Would you like to obtain a new VAT return from HMRC - Making Tax Digital?"))
                    {
                        System.Diagnostics.Trace.TraceInformation($"{nameof(AddNewVatReturnLogic)}.{nameof(AddNewVatReturn)}(). " +
                                                                  $"User wants to use MTD.");

                        System.Diagnostics.Trace.TraceInformation($"{nameof(AddNewVatReturnLogic)}.{nameof(AddNewVatReturn)}(). " +
                                                                  $"Getting VAT Obligations from HMRC.");
                        
                        // The view is created before it is shown so that its view model can load
                        // the obligations first. The load must finish before the count check
                        // below.
                        HmrcVatObligationsView hmrcObligationsView = _viewFactory.CreateHmrcVatObligationsView(0);

                        await hmrcObligationsView.ViewModel.LoadDataAsync();

                        System.Diagnostics.Trace.TraceInformation($"{nameof(AddNewVatReturnLogic)}.{nameof(AddNewVatReturn)}(). " +
                                                                  $"Got VAT Obligations from HMRC.");
                        
                        // A null list compares unequal to 0, so only an empty, non-null list ends
                        // the flow here. A null list goes on to the dialog.
                        if (hmrcObligationsView.ViewModel.VatObligations?.Count == 0)
                        {
                            System.Diagnostics.Trace.TraceInformation($"{nameof(AddNewVatReturnLogic)}.{nameof(AddNewVatReturn)}(). " +
                                                                      $"No unfulfilled VAT obligations found.");

                            _userNotification.PresentErrorMessageToUser("No Unfulfilled Obligations", "No unfulfilled VAT obligations were found with HMRC.");
                           
                            return;
                        }

                        // ShowDialog blocks until the window closes and returns a nullable bool.
                        // Only true counts as a confirmed selection.
                        bool? dialogResult = hmrcObligationsView.ShowDialog();
                        
                        if (dialogResult != true) //View returned btnCancel
                        {
                            return;
                        }

                        System.Diagnostics.Trace.TraceInformation($"{nameof(AddNewVatReturnLogic)}.{nameof(AddNewVatReturn)}(). " +
                                                                  $"hmrcObligationsView.ViewModel.SelectedVatReturnId:{hmrcObligationsView.ViewModel.SelectedVatReturnId}" + " .");
                        
                        // Read after the dialog has closed, so it holds the user's choice from the
                        // view model.
                        vatReturnId = hmrcObligationsView.ViewModel.SelectedVatReturnId;
                    }
                }

                // Reached on both the HMRC path and the plain path, so the editor opens even when
                // no token is stored.
                DisplayVatReturnNewEditView(vatReturnId);
            }
            catch (HmrcException e)
            {
                // The message includes the HMRC error message and code, plus any listed
                // sub-errors.
                _userNotification.PresentErrorMessageToUser("Could Not Get VAT Obligations", "Could not Get VAT Obligations from HMRC." + System.Environment.NewLine + System.Environment.NewLine + BuildHmrcExceptionMessage(e));
            }
            catch (System.Web.HttpException e)
            {
                // HTTP failures add a hint about re-authorising and a help reference, followed by
                // the status code and message.
                _userNotification.PresentErrorMessageToUser("Could Not Get VAT Obligations", "Could not Get VAT Obligations from HMRC." + 
                                                                                             System.Environment.NewLine + System.Environment.NewLine +
                                                                                             "You may need to re-authorise Pelviria Pro to access your HMRC account." +
                                                                                             System.Environment.NewLine + System.Environment.NewLine +
                                                                                             "See https://www.vendor.example/Help/vat-settings." +
                                                                                             System.Environment.NewLine + System.Environment.NewLine +
                                                                                             BuildHttpExceptionMessage(e));
            }
            catch (Exception e)
            {
                // Catches any other failure and shows the full exception text.
                _userNotification.PresentErrorMessageToUser("Could Not Get VAT Obligations", "Could not Get VAT Obligations from HMRC." + System.Environment.NewLine + System.Environment.NewLine + BuildExceptionMessage(e));
            }
        }

        /// <summary>
        /// Builds text from the HMRC error payload: the main message with its code in brackets,
        /// then, if there are sub-errors, a blank line, "Additional information: " and one "message
        /// (code)" line for each sub-error.
        /// </summary>
        private string BuildHmrcExceptionMessage(HmrcException e)
        {                                           
            string errorsLines = "";

            // A null or empty sub-error list leaves the extra lines empty, so only "message
            // (code)" is returned.
            if (e.Errors.Errors?.Count > 0)
            {
                errorsLines += System.Environment.NewLine + System.Environment.NewLine + "Additional information: ";

                foreach (var error in e.Errors.Errors)
                {
                    errorsLines += error.Message + " (" + error.Code + ")" + System.Environment.NewLine;
                }
            }
            
            // Trace lines here are tagged with the name of the view model's load method, whatever
            // the failing call was.
            System.Diagnostics.Trace.TraceError($"{nameof(HmrcVatObligationsViewModel)}.{nameof(HmrcVatObligationsViewModel.LoadDataAsync)} - {nameof(HmrcException)}: {e.Errors.Message} ({e.Errors.Code}){errorsLines}");
            System.Diagnostics.Trace.TraceError($"{nameof(HmrcVatObligationsViewModel)}.{nameof(HmrcVatObligationsViewModel.LoadDataAsync)} - {nameof(System.Exception)}: {Exceptions.ToString(e)}");

            return e.Errors.Message + " (" + e.Errors.Code + ")" + errorsLines;
        }

        private string BuildHttpExceptionMessage(System.Web.HttpException e)
        {
            System.Diagnostics.Trace.TraceError($"{nameof(HmrcVatObligationsViewModel)}.{nameof(HmrcVatObligationsViewModel.LoadDataAsync)} - {nameof(System.Exception)}: {Exceptions.ToString(e)}");
            System.Diagnostics.Trace.TraceError($"{nameof(HmrcVatObligationsViewModel)}.{nameof(HmrcVatObligationsViewModel.LoadDataAsync)} - {nameof(System.Exception)}: {Exceptions.ToString(e)}");
            
            // GetHttpCode gives the HTTP status code carried by the exception. For example, a 401
            // gives "ERROR: 401 - " followed by the message.
            return $"ERROR: {e.GetHttpCode()} - {e.Message}";
        }
        
        private string BuildExceptionMessage(Exception e)
        {
            System.Diagnostics.Trace.TraceError($"{nameof(HmrcVatObligationsViewModel)}.{nameof(HmrcVatObligationsViewModel.LoadDataAsync)} - {nameof(System.Exception)}: {Exceptions.ToString(e)}");
            System.Diagnostics.Trace.TraceError($"{nameof(HmrcVatObligationsViewModel)}.{nameof(HmrcVatObligationsViewModel.LoadDataAsync)} - {nameof(System.Exception)}: {Exceptions.ToString(e)}");
            
            return "EXCEPTION: " + Exceptions.ToString(e);
        }
        
        /// <summary>
        /// Checks only that a token string is present. Any non-empty token counts as authorised,
        /// and HMRC is not called.
        /// </summary>
        private bool IsAuthorisedWithHmrc()
        {
            return !(string.IsNullOrEmpty(_configModel.HmrcAuthToken));
        }

        private void DisplayVatReturnNewEditView(int vatReturnId)
        {
            // Modal: the task returned by AddNewVatReturn completes only after the editor closes.
            _viewFactory.CreateVatReturnNewEditView(vatReturnId, 0).ShowDialog();
        }
    }
}
