/*
 * Installs the client by unpacking embedded resources into an install folder and then running a
 * fixed series of system setup steps. The constructor stores the target path, status callback and
 * flags, and works out a shared folder under the common program files directory. Install then
 * awaits each step in turn. InstallClient writes the binaries, report templates, default images
 * and a separate copy of the uninstaller with its libraries. The later steps register the client
 * and its editor control, add firewall rules, make a desktop shortcut and register the
 * uninstaller, and each of them points at files the first step wrote. Progress text goes to the
 * optional UpdateStatus callback, and details go to Log.
 */
using System;
using System.Reflection;
using System.Threading.Tasks;
using Pelviria.Installation;
using Pelviria.ClientSetup.Properties;
using Pelviria.Processes;
using BrisaTro.Classes;

namespace Pelviria.ClientSetup.Classes
{
    public class ClientInstaller
    {
        /// <summary>
        /// Optional: every call site uses the null-conditional operator, so a null callback only
        /// silences progress messages. Most steps invoke it after earlier awaits, so it may run on
        /// whatever thread the continuation resumes on. A UI handler may need to marshal back to
        /// its own thread.
        /// </summary>
        public Action<string> UpdateStatus;
        /// <summary>
        /// Must end with a path separator, because later steps append file names such as
        /// "Pelviria.exe" directly. The paths from ClientPathBuilder end in "\\".
        /// </summary>
        public string InstallPath { get; set; }

        public bool IsUpgradeInstall { get; set; }

        /// <summary>
        /// Folder under the common program files directory that receives the uninstaller and its
        /// libraries. It ends in a separator, so RegisterUninstaller builds the executable path by
        /// appending the file name directly.
        /// </summary>
        private string CommonProgFilesPath { get; set; }

        //delay on install client
        private bool _delay = true;

        /// <summary>
        /// Only sets fields, posts one status message and logs the path. Nothing is written to disk
        /// until Install is called. delay defaults to true, which adds a one-second pause before
        /// the install starts.
        /// </summary>
        public ClientInstaller(string installPath, Action<string> statusCallback, bool isUpgrade, bool delay = true)
        {
            _delay = delay;
            InstallPath = installPath;
            IsUpgradeInstall = isUpgrade;
            UpdateStatus = statusCallback;

            // Built by plain concatenation with a trailing separator so that file names can be
            // appended directly. For example, a common program files folder of C:\Program
            // Files\Common Files gives C:\Program Files\Common Files\Pelviria\.
            CommonProgFilesPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonProgramFiles) + "\\Pelviria\\";

            UpdateStatus?.Invoke("Initialising Pelviria Pro Client Installer...");

            Log.WriteLine("ClientInstaller() - Install Path " + installPath);
        }

        /// <summary>
        /// Runs each step only after the previous one finishes. The files must be unpacked before
        /// the editor control is registered, the firewall rule points at Pelviria.exe, or the
        /// shortcut is made. An exception from any step except the font step stops the rest.
        /// </summary>
        public async Task Install()
        {
            // One-second pause before any work. It is skipped when the constructor was given delay
            // = false.
            if (_delay)
            {
                await Task.Delay(1000);
            }

            // This step must finish first because every later step refers to files it unpacks. If
            // it throws, the exception leaves Install before any registration, firewall or
            // shortcut step runs.
            await InstallClient();

            // The font step catches exceptions inside its own try block, so a failed font install
            // is only logged and the sequence goes on to registration.
            await InstallBarcodeFont();
            await RegisterClient();
            // regsvr32 needs XStandard.ocx to be in InstallPath already, and InstallClient wrote
            // it there.
            await RegisterXStandard();
            await OpenFirewall();
            await CreateDesktopShortcut();
            // Points at the uninstaller copy that InstallClient placed in CommonProgFilesPath, not
            // at anything inside InstallPath.
            await RegisterUninstaller();

            // Runs last, after every registration step has written its entries.
            await SetRegistryPermissions();
        }

        private async Task SetRegistryPermissions()
        {
            // Task.Run moves the blocking registry work off the caller's thread, so a UI that
            // awaits Install stays responsive. The other Task.Run steps in this class use the same
            // pattern.
            await Task.Run(() =>
            {
                var settings = new ComputerSettings();
                settings.CreateRootRegKeyWithPermissions();
            });
        }

        private async Task InstallClient()
        {
            UpdateStatus?.Invoke("Installing Pelviria Pro Client Binaries");
            Log.WriteLine("ClientInstaller.InstallClient()");

            // All file work runs in one Task.Run body. An exception from any directory or
            // extraction call faults the returned task, so Install stops there.
            await Task.Run(() =>
            {
                if (!System.IO.Directory.Exists(this.InstallPath))
                {
                    // CreateDirectory also creates every missing parent folder. A fresh nested
                    // path such as C:\Program Files\Pelviria\Client\ is therefore made in one
                    // call.
                    System.IO.Directory.CreateDirectory(this.InstallPath);
                }

                // Also create a subfolder 'Images'
                if (!System.IO.Directory.Exists(this.InstallPath + "\\Images"))
                {
                    // Receives the two default logo files extracted near the end of this method.
                    System.IO.Directory.CreateDirectory(this.InstallPath + "\\Images");
                }

                // Also create a subfolder 'Paperwork Designer\Originals'
                if (!System.IO.Directory.Exists(this.InstallPath + "\\Paperwork Designer\\Originals"))
                {
                    // Creating the nested path in one call also creates Paperwork Designer. The
                    // .rep templates extracted below go into Originals.
                    System.IO.Directory.CreateDirectory(this.InstallPath + "\\Paperwork Designer\\Originals");
                }

                Log.WriteLine("ClientInstaller.InstallClient() - Folders created.");

                // Extract Binaries
                Log.WriteLine("ClientInstaller() - Extracting Resources...");

                // One extractor is reused for every file below. Each call names the embedded
                // resource, the file name to write and the target folder.
                var resourceExtractor = new ResourceExtractor();
                // Files are written in this fixed order, and nothing here checks for existing
                // files except the two logos. If one extraction throws, the files after it in the
                // list are not written. The same calls are made when installing over an existing
                // folder.
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Antlr3_Runtime, "Antlr3.Runtime.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.AquilaControls, "AquilaControls.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.AquilaCSharpControls, "AquilaCSharpControls.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.AxInterop_XStandard, "AxInterop.XStandard.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.DundasWinChart, "DundasWinChart.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_CloudDiscoveryServerProxy, "Pelviria.CloudDiscoveryServerProxy.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_DataAccess, "Pelviria.DataAccess.dll", this.InstallPath);
                // Pelviria.exe is the file that the firewall rules and the desktop shortcut later
                // point at, by appending this name to InstallPath.
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_Exe, "Pelviria.exe", this.InstallPath);
                // The config file and styles.xml are text resources, so they go through the string
                // extractor rather than the binary one.
                resourceExtractor.ExtractStringResourceToFolder(Resources.Pelviria_Exe_Config, "Pelviria.exe.config", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_Installation, "Pelviria.Installation.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_Pro_WPF, "Pelviria.Pro.WPF.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.EntityFramework, "EntityFramework.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.EntityFramework_SqlServer, "EntityFramework.SqlServer.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.HtmlRenderer, "HtmlRenderer.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.HtmlRenderer_PdfSharp, "HtmlRenderer.PdfSharp.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Interop_XStandard, "Interop.XStandard.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Jint, "Jint.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Esprima, "Esprima.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.System_Buffers, "System.Buffers.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.System_Memory, "System.Memory.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.System_Runtime_CompilerServices_Unsafe, "System.Runtime.CompilerServices.Unsafe.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.System_Numerics_Vectors, "System.Numerics.Vectors.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Microsoft_Data_Edm, "Microsoft.Data.Edm.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Microsoft_Data_OData, "Microsoft.Data.OData.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Microsoft_Data_Services_Client, "Microsoft.Data.Services.Client.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Microsoft_Office_Interop_Outlook, "Microsoft.Office.Interop.Outlook.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Microsoft_ReportViewer_Common, "Microsoft.ReportViewer.Common.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Microsoft_ReportViewer_WinForms, "Microsoft.ReportViewer.WinForms.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Microsoft_VisualBasic_PowerPacks_Vs, "Microsoft.VisualBasic.PowerPacks.Vs.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Newtonsoft_Json, "Newtonsoft.Json.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.PdfSharp, "PdfSharp.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.System_Net_Http_Formatting, "System.Net.Http.Formatting.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.System_Spatial, "System.Spatial.dll", this.InstallPath);
                // This file must exist before RegisterXStandard runs regsvr32 on InstallPath +
                // "XStandard.ocx".
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.XStandard, "XStandard.ocx", this.InstallPath);
                resourceExtractor.ExtractStringResourceToFolder(Resources.styles, "styles.xml", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_PaymentSense, "Pelviria.PaymentSense.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_PaymentSense_API, "Pelviria.PaymentSense.API.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_PaymentSense_Common, "Pelviria.PaymentSense.Common.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_PaymentSense_UI, "Pelviria.PaymentSense.UI.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_Ebay, "Pelviria.Ebay.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_Ebay_Common, "Pelviria.Ebay.Common.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.eBay_Service, "eBay.Service.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_WebServices_Ebay_Config_Proxy, "Pelviria.WebServices.Ebay.Config.Proxy.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_Shared, "Pelviria.Shared.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_Hmrc, "Pelviria.Hmrc.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.System_Windows_Interactivity, "System.Windows.Interactivity.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_WPF_Framework, "Pelviria.WPF.Framework.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_Feedback, "Pelviria.Feedback.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_User, "Pelviria.User.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Controls, "Telerik.Windows.Controls.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Controls_DataVisualization, "Telerik.Windows.Controls.DataVisualization.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Controls_Docking, "Telerik.Windows.Controls.Docking.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Controls_FileDialogs, "Telerik.Windows.Controls.FileDialogs.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Controls_GridView, "Telerik.Windows.Controls.GridView.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Controls_GridView_Export, "Telerik.Windows.Controls.GridView.Export.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Controls_Input, "Telerik.Windows.Controls.Input.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Controls_Navigation, "Telerik.Windows.Controls.Navigation.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Data, "Telerik.Windows.Data.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Documents_Core, "Telerik.Windows.Documents.Core.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Documents_Spreadsheet, "Telerik.Windows.Documents.Spreadsheet.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Documents_Spreadsheet_FormatProviders_OpenXml, "Telerik.Windows.Documents.Spreadsheet.FormatProviders.OpenXml.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Documents_Spreadsheet_FormatProviders_Pdf, "Telerik.Windows.Documents.Spreadsheet.FormatProviders.Pdf.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Themes_Office2019, "Telerik.Windows.Themes.Office2019.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Themes_VisualStudio2013, "Telerik.Windows.Themes.VisualStudio2013.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Zip, "Telerik.Windows.Zip.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Documents_Fixed, "Telerik.Windows.Documents.Fixed.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Controls_ImageEditor, "Telerik.Windows.Controls.ImageEditor.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Controls_RibbonView, "Telerik.Windows.Controls.RibbonView.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Controls_RichTextBoxUI, "Telerik.Windows.Controls.RichTextBoxUI.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Documents, "Telerik.Windows.Documents.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Documents_Flow, "Telerik.Windows.Documents.Flow.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Documents_FormatProviders_Html, "Telerik.Windows.Documents.FormatProviders.Html.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Documents_FormatProviders_Rtf, "Telerik.Windows.Documents.FormatProviders.Rtf.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Documents_Proofing_Dictionaries_En_US, "Telerik.Windows.Documents.Proofing.Dictionaries.En-US.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Controls_SyntaxEditor, "Telerik.Windows.Controls.SyntaxEditor.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_SyntaxEditor_Core, "Telerik.Windows.SyntaxEditor.Core.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Documents_Flow_FormatProviders_Pdf, "Telerik.Windows.Documents.Flow.FormatProviders.Pdf.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Documents_FormatProviders_MsRichTextBoxXaml, "Telerik.Windows.Documents.FormatProviders.MsRichTextBoxXaml.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Documents_FormatProviders_OpenXml, "Telerik.Windows.Documents.FormatProviders.OpenXml.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Telerik_Windows_Documents_FormatProviders_Pdf, "Telerik.Windows.Documents.FormatProviders.Pdf.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_MessageBus, "Pelviria.MessageBus.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_Processes, "Pelviria.Processes.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_Environment, "Pelviria.Environment.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_WinForms, "Pelviria.WinForms.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.CommonServiceLocator, "CommonServiceLocator.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Unity_Abstractions, "Unity.Abstractions.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Unity_Configuration, "Unity.Configuration.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Unity_Container, "Unity.Container.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Unity_Interception_Configuration, "Unity.Interception.Configuration.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Unity_Interception, "Unity.Interception.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Unity_RegistrationByConvention, "Unity.RegistrationByConvention.dll", this.InstallPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Unity_ServiceLocation, "Unity.ServiceLocation.dll", this.InstallPath);

                // Report templates go into the Originals subfolder created above. The folder
                // argument ends in a separator, like every other target folder here.
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Delivery_Note, "Delivery Note.rep", this.InstallPath + "\\Paperwork Designer\\Originals\\");
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Envelope___DL, "Envelope - DL.rep", this.InstallPath + "\\Paperwork Designer\\Originals\\");
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Estimate, "Estimate.rep", this.InstallPath + "\\Paperwork Designer\\Originals\\");
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Invoice, "Invoice.rep", this.InstallPath + "\\Paperwork Designer\\Originals\\");
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Job_Card, "Job Card.rep", this.InstallPath + "\\Paperwork Designer\\Originals\\");
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Price_Label_50mm_x_25mm, "Price Label 50mm x 25mm.rep", this.InstallPath + "\\Paperwork Designer\\Originals\\");
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Purchase_Order, "Purchase Order.rep", this.InstallPath + "\\Paperwork Designer\\Originals\\");
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Quote, "Quote.rep", this.InstallPath + "\\Paperwork Designer\\Originals\\");
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Statement, "Statement.rep", this.InstallPath + "\\Paperwork Designer\\Originals\\");
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Delivery_Note_V5, "Delivery Note V5.rep", this.InstallPath + "\\Paperwork Designer\\Originals\\");
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Picking_List, "Picking List.rep", this.InstallPath + "\\Paperwork Designer\\Originals\\");
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Kitting_List, "Kitting List.rep", this.InstallPath + "\\Paperwork Designer\\Originals\\");

                // Existing EPOSLogo.jpg and EposReceiptLogo.bmp files are not overwritten, so logos set up in the client are kept.
                if (!System.IO.File.Exists(this.InstallPath + "\\Images\\EPOSLogo.jpg"))
                {
                    resourceExtractor.ExtractImageResourceToFolder(Resources.EPOSLogo, "EPOSLogo.jpg", this.InstallPath + "\\Images\\");
                }

                if (!System.IO.File.Exists(this.InstallPath + "\\Images\\EposReceiptLogo.bmp"))
                {
                    resourceExtractor.ExtractImageResourceToFolder(Resources.EposReceiptLogo, "EposReceiptLogo.bmp", this.InstallPath + "\\Images\\");
                }

                //Uninstaller
                if (!System.IO.Directory.Exists(CommonProgFilesPath))
                {
                    // Created here because the uninstaller files below go into this shared folder,
                    // which may not exist yet on a first install.
                    System.IO.Directory.CreateDirectory(CommonProgFilesPath);
                }

                // A copy of the uninstaller and the Pelviria libraries it uses is placed outside
                // InstallPath, so the uninstaller still has them while InstallPath is being
                // removed.
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_Uninstaller, "Pelviria.Uninstaller.exe", CommonProgFilesPath);
                // Eight libraries are written both here and in InstallPath. The uninstaller's
                // copies come only from these lines, so any library it uses must be listed here as
                // well as in the list above.
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_Installation, "Pelviria.Installation.dll", CommonProgFilesPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_User, "Pelviria.User.dll", CommonProgFilesPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_Shared, "Pelviria.Shared.dll", CommonProgFilesPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_DataAccess, "Pelviria.DataAccess.dll", CommonProgFilesPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_WPF_Framework, "Pelviria.WPF.Framework.dll", CommonProgFilesPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_Feedback, "Pelviria.Feedback.dll", CommonProgFilesPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_MessageBus, "Pelviria.MessageBus.dll", CommonProgFilesPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Resources.Pelviria_Processes, "Pelviria.Processes.dll", CommonProgFilesPath);

                if (_delay)
                {
                    Task.Delay(1000);
                }
            });
        }

        /// <summary>
        /// Records the install path and version so other Pelviria components can find this client.
        /// </summary>
        private async Task RegisterClient()
        {
            UpdateStatus?.Invoke("Registering Pelviria Pro Client Installation");

            await Task.Run(() =>
            {
                var reg = new Registrations(false);
                // The version is read from the entry assembly, which is the executable that
                // started this process, not from the Pelviria.exe unpacked earlier.
                var pelviriaVersion = Assembly.GetEntryAssembly().GetName().Version;
                var versionString = $"{pelviriaVersion.Major}.{pelviriaVersion.Minor}";
                if (pelviriaVersion.Build.ToString() != "0")
                {
                    versionString += $".{pelviriaVersion.Build}"; // A build number of 0 is not shown.
                }

                // Path is stored exactly as given, including its trailing separator.
                var registrationData = new RegistrationData { Path = this.InstallPath, Version = versionString, ProductType = RegistrationData.ProductTypes.PelviriaProClient };

                reg.AddRegistrationData(registrationData);
            });
        }

        private async Task RegisterXStandard()
        {
            UpdateStatus?.Invoke("Registering HTML Editor");

            var processExecutor = new Pelviria.Processes.ProcessExecutor();
            // The argument string becomes /s "<InstallPath>XStandard.ocx". The /s switch
            // suppresses regsvr32's dialog, and the quotes keep a path with spaces as one
            // argument. The file name is appended with no separator, so InstallPath must end in
            // one. InstallPath is also passed as the working directory.
            await processExecutor.ExecuteAsync("regsvr32.exe", @" /s """ + this.InstallPath + @"XStandard.ocx""", false, this.InstallPath);
        }

        /// <summary>
        /// Adds inbound and outbound allow rules for Pelviria.exe.
        /// </summary>
        private async Task OpenFirewall()
        {
            UpdateStatus?.Invoke("Configuring Windows Firewall");

            var firewall = new Firewall();
            // The two rules are named "Pelviria Pro Client IN" and "Pelviria Pro Client OUT",
            // because Firewall.AllowProgram appends the direction to this description.
            await firewall.AllowProgram(InstallPath + "Pelviria.exe", "Pelviria Pro Client");
        }

        /// <summary>
        /// Writes the font file straight into the Windows Fonts folder, then has FontInstaller
        /// register it under the face name "3 of 9 Barcode". Any exception inside the try block,
        /// including a denied write to the Fonts folder, is logged instead of thrown, so Install
        /// carries on.
        /// </summary>
        private async Task InstallBarcodeFont()
        {
            UpdateStatus?.Invoke("Installing barcode font - please wait...");
            try
            {
                var fontFile = @"3of9.ttf";
                // Path.Combine keeps the trailing separator of "Fonts\\". For example, C:\Windows
                // gives C:\Windows\Fonts\.
                var systemFontPath = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Windows), "Fonts\\");

                var resourceExtractor = new ResourceExtractor();
                // The file must be on disk before InstallFont is given its name and folder.
                resourceExtractor.ExtractBinaryResourceToFolder(Resources._3of9, fontFile, systemFontPath);

                var fontInstaller = new FontInstaller();
                await fontInstaller.InstallFont("3 of 9 Barcode", fontFile, systemFontPath);
            }
            catch (Exception ex)
            {
                // Exceptions.ToString puts the whole inner-exception chain into the log, not just
                // the top message.
                Log.WriteLine("ERROR: InstallBarcodeFont() - could not install 3of9 barcode font. " + Exceptions.ToString(ex));
                Log.WriteLine("Setup will continue but you will need to manually install the 3of9.ttf font if you want to print barcodes.");
            }
        }

        private async Task CreateDesktopShortcut()
        {
            UpdateStatus?.Invoke("Creating desktop shortcut");

            var shortcuts = new Shortcuts();
            // The shortcut target is built by concatenation, so InstallPath needs its trailing
            // separator. The target is the executable that InstallClient unpacked.
            await shortcuts.CreateDesktopShortcut(InstallPath + "Pelviria.exe", "Pelviria Pro V5", "The Pelviria Pro V5 Client Application");
        }

        private async Task RegisterUninstaller()
        {
            // No status message is posted for this step, so the callback's last message is still
            // the shortcut one.
            await Task.Run(() =>
            {
                var registration = new Registrations(false);
                // Registers the copy in CommonProgFilesPath rather than InstallPath, matching
                // where InstallClient wrote it.
                registration.RegisterUninstaller(CommonProgFilesPath + "Pelviria.Uninstaller.exe");
            });
        }
    }
}
