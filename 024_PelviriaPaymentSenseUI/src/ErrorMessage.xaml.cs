/*
 * Turns an exception into a readable message in a text box and closes on OK. An exception derived
 * from PaymentSenseException is matched by its type against a fixed list of cases, each with its
 * own guidance text. Any other exception gets a general connectivity message followed by its own
 * Message. The terminal id is used only in the text for the not-found case.
 */
using System;
using System.Windows;
using static Pelviria.PaymentSense.Common.Exceptions;

namespace Pelviria.PaymentSense.UI
{
    /// <summary>
    /// Interaction logic for ErrorMessage.xaml
    /// </summary>
    public partial class ErrorMessage : Window
    {
        /// <summary>
        /// This constructor writes no message, so txtError keeps whatever content the markup gives
        /// it.
        /// </summary>
        public ErrorMessage()
        {
            InitializeComponent();
        }

        public ErrorMessage(Exception ex, string tid)
        {
            InitializeComponent();

            if (ex is PaymentSenseException)
            {
                // Cases are tested from top to bottom and the first matching type wins. A subtype
                // placed below its base type here would never be reached.
                switch (ex)
                {
                    case ServerFault500Exception e:
                        txtError.Text = "Payment Sense Server Error.\r\n\r\n";
                        txtError.Text += "Please try again later, or contact Payment Sense Support.";
                        break;
                    case NotAuthorised401Exception e:
                        txtError.Text = "Incorrect Host URL and/or API Key.\r\n\r\n";
                        txtError.Text += "Please check your Payment Sense Host URL and API Key in Pelviria Options and try again.";
                        break;
                    case ResourceNotFound404Exception e:
                        // tid is inserted as given, so a null tid shows as empty quotes.
                        txtError.Text = $"Unavailable terminal or no data available for: '{tid}'. Please check that the PDQ is idle and no action" +
                            $" is prompted on its screen, that its network and power cables are correctly connected and that it is not in Standalone Mode." +
                            $"Finally, restart the PDQ and, if the problem persists, please contact support.";
                        break;
                    // The unknown-response, general, receipt and reprint cases append the
                    // exception's own Message after the fixed text, separated by a blank line.
                    case UnknownResponseException e:
                        txtError.Text = "Unknown error from Payment Sense.\r\n\r\n";
                        txtError.Text += e.Message;
                        break;
                    case GeneralException e:
                        txtError.Text = "An error occurred while processing this transaction.\r\n\r\n";
                        txtError.Text += "Make sure your card terminal is online and that this computer has internet access.\r\n\r\n";
                        txtError.Text += e.Message;
                        break;
                    case NullReceiptTextException e:
                        txtError.Text = "The card transaction was processed successfully...\r\n\r\n";
                        txtError.Text += "However your merchant receipt could not be printed. Click OK to continue.\r\n\r\n";
                        txtError.Text += e.Message;
                        break;
                    case RePrintReceiptTextException e:
                        txtError.Text = "Could not re-print receipt.\r\n\r\n";
                        txtError.Text += "Please email Pelviria Support - support@pelviria.example with this error.\r\n\r\n";
                        txtError.Text += e.Message;
                        break;
                    // A PaymentSenseException subtype not listed above clears the text, so the
                    // window opens with no message.
                    default:
                        txtError.Text = "";
                        break;
                }

            }
            else
            {
                // ex must not be null. A null fails the type test above and lands here, where
                // reading Message throws.
                txtError.Text = "An error occurred while processing this transaction.\r\n\r\n";
                txtError.Text += "Make sure your card terminal is online and that this computer has internet access.\r\n\r\n";
                txtError.Text += ex.Message;
            }
        }

        private void btnOK_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }
    }
}
