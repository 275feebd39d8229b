/*
 * Shows report text under a title chosen from the report type, and hands the Print button to the
 * caller through OnPrintButtonClick. The window prints nothing itself. Print leaves the window
 * open, Cancel closes it, and neither sets DialogResult.
 */
using static Pelviria.PaymentSense.Common.Reports;
using System.Windows;

namespace Pelviria.PaymentSense.UI
{
    /// <summary>
    /// Interaction logic for PrintReport.xaml
    /// </summary>
    public partial class PrintReport : Window
    {
        private ReportTypes _reportType;
        private string _reportText;

        public PrintReport()
        {
            InitializeComponent();
        }

        public delegate void PrintButtonClick(object sender, RoutedEventArgs e);

        public event PrintButtonClick OnPrintButtonClick;

        public ReportTypes ReportType
        {
            get { return _reportType; }
            set
            {
                _reportType = value;
                // A value not listed in these cases leaves the label showing its previous title.
                switch (_reportType)
                {
                    case ReportTypes.Banking:
                        lblReportType.Content = "Banking Report";
                        break;
                    case ReportTypes.EndOfDay:
                        lblReportType.Content = "End of Day Report";
                        break;
                    case ReportTypes.XReport:
                        lblReportType.Content = "X Report";
                        break;
                    case ReportTypes.ZReport:
                        lblReportType.Content = "Z Report";
                        break;
                }
            }
        }

        public string ReportText
        {
            get { return _reportText; }
            set
            {
                _reportText = value;
                txtReport.Text = _reportText;
            }
        }

        private void btnPrint_Click(object sender, RoutedEventArgs e)
        {
            // Copying the event into a local before the null test means a handler removed on
            // another thread between the check and the call cannot cause a call on null. With no
            // subscriber, Print does nothing.
            var handler = OnPrintButtonClick;
            if (handler != null)
            {
                handler(sender, e);
            }
        }

        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

    }
}
