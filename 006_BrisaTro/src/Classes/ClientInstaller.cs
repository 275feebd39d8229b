/*
 * Installs the client application on this machine. Install awaits a fixed chain of steps: it
 * writes embedded resources into InstallPath and into a shared folder under Common Program Files,
 * installs a barcode font and records the installation with a version string. It then registers an
 * ActiveX control with regsvr32, adds firewall rules, creates a desktop shortcut, registers the
 * uninstaller and creates a root registry key. File names are appended directly to InstallPath and
 * CommonProgFilesPath, so both must end with a backslash. Only the font step catches its own
 * errors, so a failure anywhere else ends Install and skips the later steps.
 */
using Pelviria.Installation;
using BrisaTro.Properties;
using System;
using System.IO;
using System.Reflection;
using System.Threading.Tasks;

namespace BrisaTro.Classes
{
    /// <summary>
    /// Built with the target folder and a status callback, then driven by awaiting Install.
    /// </summary>
    public class ClientInstaller
    {
        /// <summary>
        /// Target folder that file names are appended to without a separator. For example,
        /// "C:\Apps\Client\" plus "XStandard.ocx" gives "C:\Apps\Client\XStandard.ocx", while
        /// "C:\Apps\Client" would give "C:\Apps\ClientXStandard.ocx".
        /// </summary>
        public string InstallPath { get; set; }
        public bool IsUpgradeInstall { get; set; }
        /// <summary>
        /// Each step calls this before its Task.Run, so under a UI synchronization context it runs
        /// on the UI thread. It is invoked without a null check, and the constructor already calls
        /// it, so a null callback fails at construction.
        /// </summary>
        public Action<string> UpdateStatus;
        /// <summary>
        /// Shared folder under Common Program Files that ends in a backslash and holds the
        /// uninstaller outside InstallPath. RegisterUninstaller points at the same file.
        /// </summary>
        string CommonProgFilesPath { get; set; }

        public ClientInstaller(string installPath, Action<string> statusCallback, bool isUpgrade)
        {
            InstallPath = installPath;
            IsUpgradeInstall = isUpgrade;
            UpdateStatus = statusCallback;
            CommonProgFilesPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonProgramFiles) + @"\Pelviria\";
            UpdateStatus("Initialising Pelviria Pro Client Installer...");
        }

        /// <summary>
        /// The one-second pause comes before any file work. Each later step starts only after the
        /// previous task completes, so status messages appear in this order.
        /// </summary>
        public async Task Install()
        {
            // Steps run strictly one after another; binaries must be on disk before XStandard.ocx
            // is registered, the firewall rule targets Pelviria.exe and the shortcut points at it.
            await Task.Delay(1000);
            await InstallClient();
            await InstallBarcodeFont();
            await RegisterClient();
            await RegisterXStandard();
            await OpenFirewall();
            await CreateDesktopShortcut();
            await RegisterUninstaller();
            await SetRegistryPermissions();
        }

        /// <summary>
        /// Runs last and sends no status text, so the shortcut message stays on screen while this
        /// and RegisterUninstaller run.
        /// </summary>
        private async Task SetRegistryPermissions()
        {
            await Task.Run(() =>
            {
                var cs = new ComputerSettings(null, false);
                cs.CreateRootRegKeyWithPermissions();
            });
        }

        /// <summary>
        /// Builds the folder layout, grants the local Users group write access, then writes every
        /// bundled file in one Task.Run. Directory.CreateDirectory also creates missing parents, so
        /// the Originals check creates Paperwork Designer too. A write that throws, for example on
        /// a locked file, surfaces at the await in Install and stops the later steps.
        /// </summary>
        private async Task InstallClient()
        {
            UpdateStatus("Installing Pelviria Pro Client Binaries");
            await Task.Run(() =>
            {
                if (!Directory.Exists(InstallPath))
                    Directory.CreateDirectory(InstallPath);

                if (!Directory.Exists(InstallPath + @"\Images"))
                    Directory.CreateDirectory(InstallPath + @"\Images");

                if (!Directory.Exists(InstallPath + @"\Paperwork Designer\Originals"))
                    Directory.CreateDirectory(InstallPath + @"\Paperwork Designer\Originals");

                // Set user read/write/modify permission on install path
                var p = new Permissions();
                // Applied once the folder exists and before any file is written into it.
                p.SetDirectoryGroupPermissionWrite(InstallPath, "Users");

                // File.WriteAllBytes and File.WriteAllText replace existing files. On an upgrade
                // every library, the executable, its config, styles.xml and the report originals
                // are therefore overwritten, while the two logo images below are kept when already
                // present.
                var extractor = new ResourceExtractor();
                /* Client Extraction */
                extractor.ExtractBinaryResourceToFolder(Resources.Antlr3_Runtime, "Antlr3.Runtime.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.AquilaControls, "AquilaControls.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.AquilaCSharpControls, "AquilaCSharpControls.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.AxInterop_XStandard, "AxInterop.XStandard.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.ClosedXML, "ClosedXML.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.DocumentFormat_OpenXml, "DocumentFormat.OpenXml.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.DundasWinChart, "DundasWinChart.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.Pelviria_CloudDiscoveryServerProxy, "Pelviria.CloudDiscoveryServerProxy.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.Pelviria_DataAccess, "Pelviria.DataAccess.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.Pelviria_Exe, "Pelviria.exe", InstallPath);
                // Written as text because this resource is a string; File.WriteAllText stores it
                // as UTF-8 without a byte order mark.
                extractor.ExtractStringResourceToFolder(Resources.Pelviria_Exe_Config, "Pelviria.exe.config", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.Pelviria_Installation, "Pelviria.Installation.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.Pelviria_Pro_WPF, "Pelviria.Pro.WPF.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.EntityFramework, "EntityFramework.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.EntityFramework_SqlServer, "EntityFramework.SqlServer.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.HtmlRenderer, "HtmlRenderer.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.HtmlRenderer_PdfSharp, "HtmlRenderer.PdfSharp.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.Interop_XStandard, "Interop.XStandard.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.Jint, "Jint.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.Microsoft_Data_Edm, "Microsoft.Data.Edm.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.Microsoft_Data_OData, "Microsoft.Data.OData.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.Microsoft_Data_Services_Client, "Microsoft.Data.Services.Client.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.Microsoft_Office_Interop_Outlook, "Microsoft.Office.Interop.Outlook.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.Microsoft_ReportViewer_Common, "Microsoft.ReportViewer.Common.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.Microsoft_ReportViewer_WinForms, "Microsoft.ReportViewer.WinForms.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.Microsoft_VisualBasic_PowerPacks_Vs, "Microsoft.VisualBasic.PowerPacks.Vs.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.Newtonsoft_Json, "Newtonsoft.Json.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.PdfSharp, "PdfSharp.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.System_Net_Http_Formatting, "System.Net.Http.Formatting.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.System_Spatial, "System.Spatial.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.XStandard, "XStandard.ocx", InstallPath);
                extractor.ExtractStringResourceToFolder(Resources.styles, "styles.xml", InstallPath);

                // PaymentSense
                extractor.ExtractBinaryResourceToFolder(Resources.Pelviria_PaymentSense, "Pelviria.PaymentSense.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.Pelviria_PaymentSense_API, "Pelviria.PaymentSense.API.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.Pelviria_PaymentSense_Common, "Pelviria.PaymentSense.Common.dll", InstallPath);
                extractor.ExtractBinaryResourceToFolder(Resources.Pelviria_PaymentSense_UI, "Pelviria.PaymentSense.UI.dll", InstallPath);

                // The trailing backslash on the Originals folder is required because the extractor
                // concatenates folder and file name.
                extractor.ExtractBinaryResourceToFolder(Resources.Delivery_Note, "Delivery Note.rep", InstallPath + @"\Paperwork Designer\Originals\");
                extractor.ExtractBinaryResourceToFolder(Resources.Envelope___DL, "Envelope - DL.rep", InstallPath + @"\Paperwork Designer\Originals\");
                extractor.ExtractBinaryResourceToFolder(Resources.Estimate, "Estimate.rep", InstallPath + @"\Paperwork Designer\Originals\");
                extractor.ExtractBinaryResourceToFolder(Resources.Invoice, "Invoice.rep", InstallPath + @"\Paperwork Designer\Originals\");
                extractor.ExtractBinaryResourceToFolder(Resources.Job_Card, "Job Card.rep", InstallPath + @"\Paperwork Designer\Originals\");
                extractor.ExtractBinaryResourceToFolder(Resources.Price_Label_50mm_x_25mm, "Price Label 50mm x 25mm.rep", InstallPath + @"\Paperwork Designer\Originals\");
                extractor.ExtractBinaryResourceToFolder(Resources.Purchase_Order, "Purchase Order.rep", InstallPath + @"\Paperwork Designer\Originals\");
                extractor.ExtractBinaryResourceToFolder(Resources.Quote, "Quote.rep", InstallPath + @"\Paperwork Designer\Originals\");
                extractor.ExtractBinaryResourceToFolder(Resources.Statement, "Statement.rep", InstallPath + @"\Paperwork Designer\Originals\");

                // Extract images if they dont already exist
                if (!File.Exists(InstallPath + @"\Images\EPOSLogo.jpg"))
                    extractor.ExtractImageResourceToFolder(Resources.EPOSLogo, "EPOSLogo.jpg", InstallPath + @"\Images\");

                if (!File.Exists(InstallPath + @"\Images\EposReceiptLogo.bmp"))
                    extractor.ExtractImageResourceToFolder(Resources.EposReceiptLogo, "EposReceiptLogo.bmp", InstallPath + @"\Images\");

                // Extract uninstaller
                if (!Directory.Exists(CommonProgFilesPath))
                    Directory.CreateDirectory(CommonProgFilesPath);

                extractor.ExtractBinaryResourceToFolder(Resources.Pelviria_Uninstaller, "Pelviria.Uninstaller.exe", CommonProgFilesPath);
                // The uninstaller needs Pelviria.Installation.dll beside it, so a second copy goes
                // to the common folder.
                extractor.ExtractBinaryResourceToFolder(Resources.Pelviria_Installation, "Pelviria.Installation.dll", CommonProgFilesPath);

                Task.Delay(1000);
            });
        }

        private async Task RegisterClient()
        {
            UpdateStatus("Registering Pelviria Pro Client Installation");
            await Task.Run(() =>
            {
                var registrations = new Registrations(false);

                // Version comes from the running installer, not from the extracted Pelviria.exe.
                Version version = Assembly.GetEntryAssembly().GetName().Version;
                var formattedVersion = version.Major + "." + version.Minor;
                if (version.Build.ToString() != "0")
                    formattedVersion = formattedVersion + "." + version.Build;

                var data = new RegistrationData()
                {
                    Path = InstallPath,
                    Version = formattedVersion,
                    ProductType = RegistrationData.ProductTypes.PelviriaProClient
                };
                registrations.AddRegistrationData(data);
            });
        }

        /// <summary>
        /// The /s switch runs regsvr32 silently so no dialog blocks setup. The .ocx path is quoted
        /// in case InstallPath contains spaces, and InstallPath is also the working directory. The
        /// file must already exist, which InstallClient ensures by running earlier.
        /// </summary>
        private async Task RegisterXStandard()
        {
            UpdateStatus("Registering HTML Editor");
            var executor = new ProcessExecutor();
            await executor.Execute("regsvr32.exe", " /s \"" + InstallPath + "XStandard.ocx\"", false, InstallPath);
        }

        /// <summary>
        /// Adds an inbound and an outbound rule for the installed executable, named after the
        /// description with " IN" and " OUT" appended.
        /// </summary>
        private async Task OpenFirewall()
        {
            UpdateStatus("Configuring Windows Firewall");
            var firewall = new Firewall();
            await firewall.AllowProgram(InstallPath + "Pelviria.exe", "Pelviria Pro Client");
        }

        /// <summary>
        /// Writes the font file straight into the Windows Fonts folder, then registers it. Any
        /// exception, such as a denied write there, is logged with its inner chain, sent to
        /// App.Telemetry and swallowed, so Install continues with RegisterClient.
        /// </summary>
        private async Task InstallBarcodeFont()
        {
            UpdateStatus("Installing barcode font - please wait...");

            try
            {
                string fontFilename = "3of9.ttf";
                // Gives a path such as C:\Windows\Fonts\. The trailing backslash matters for the
                // extractor, which concatenates folder and name, while InstallFont joins them with
                // Path.Combine.
                string fontFilepath = Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Windows), @"Fonts" + @"\");

                // extract font
                var extractor = new ResourceExtractor();
                extractor.ExtractBinaryResourceToFolder(Resources._3of9, fontFilename, fontFilepath);

                // Install font on user PC
                var installer = new FontInstaller();
                // This display name becomes the profile entry "3 of 9 Barcode (TrueType)".
                await installer.InstallFont("3 of 9 Barcode", fontFilename, fontFilepath);
            }
            catch (Exception ex)
            {
                Log.WriteLine("ERROR: InstallBarcodeFont() - could not install 3of9 barcode font. " + Exceptions.ToString(ex));
                Log.WriteLine("Setup will continue but you will need to manually install the 3of9.ttf font if you want to print barcodes.");
                App.Telemetry.TrackException(ex);
            }
        }

        /// <summary>
        /// Targets the executable written by InstallClient, so this must follow that step.
        /// </summary>
        private async Task CreateDesktopShortcut()
        {
            UpdateStatus("Creating desktop shortcut");
            var shortcut = new Shortcuts();
            await shortcut.CreateDesktopShortcut(InstallPath + "Pelviria.exe", "Pelviria Pro", "The Pelviria Pro Client Application");
        }

        /// <summary>
        /// Uses the same path InstallClient wrote the uninstaller to and sends no status text.
        /// </summary>
        private async Task RegisterUninstaller()
        {
            await Task.Run(() =>
            {
                var registrations = new Registrations(false);
                registrations.RegisterUninstaller(CommonProgFilesPath + @"Pelviria.Uninstaller.exe");
            });
        }
    }
}
