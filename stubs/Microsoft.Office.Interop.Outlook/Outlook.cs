// Stand-in for the Outlook interop assembly (Microsoft.Office.Interop.Outlook.dll), written from its callers in 017
// (emailing a saved report as an attachment). There is no COM or Outlook here: the types are plain, and
// ApplicationClass (ProgId "Outlook.Application") makes mail items whose Display writes the message, with its
// attachments, as an .eml file in the temp folder and opens it with the program the system has for mail files.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net.Mail;
using System.Runtime.InteropServices;

namespace Microsoft.Office.Interop.Outlook
{
    public enum OlItemType
    {
        olMailItem = 0
    }

    public enum OlAttachmentType
    {
        olByValue = 1
    }

    public interface Application
    {
        object CreateItem(OlItemType ItemType);
    }

    public interface MailItem
    {
        string To { get; set; }
        string Subject { get; set; }
        Attachments Attachments { get; }
        void Display(object Modal = null);
    }

    public interface Attachments
    {
        void Add(object Source, object Type = null, object Position = null, object DisplayName = null);
    }

    [ProgId("Outlook.Application")]
    [Guid("0006F03A-0000-0000-C000-000000000046")]
    public class ApplicationClass : Application
    {
        public object CreateItem(OlItemType ItemType)
        {
            if (ItemType != OlItemType.olMailItem) throw new ArgumentOutOfRangeException(nameof(ItemType));
            return new MailItemClass();
        }
    }

    public class MailItemClass : MailItem
    {
        private readonly AttachmentList _attachments = new AttachmentList();

        public string To { get; set; }
        public string Subject { get; set; }
        public Attachments Attachments => _attachments;

        /// <summary>Writes the message as an .eml file in the temp folder and opens it.</summary>
        public void Display(object Modal = null)
        {
            string folder = Path.Combine(Path.GetTempPath(), "Outlook", Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            using (var message = new MailMessage())
            {
                message.From = new MailAddress(Environment.UserName + "@" + Environment.MachineName);
                foreach (var address in (To ?? "").Split(new[] { ';', ',' }, StringSplitOptions.RemoveEmptyEntries))
                    message.To.Add(address.Trim());
                message.Subject = Subject ?? "";
                foreach (var file in _attachments.Files) message.Attachments.Add(new System.Net.Mail.Attachment(file));
                using (var writer = new SmtpClient { DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory, PickupDirectoryLocation = folder })
                    writer.Send(message);
            }
            string written = Directory.GetFiles(folder, "*.eml").Single();
            Process.Start(new ProcessStartInfo(written) { UseShellExecute = true });
        }

        private class AttachmentList : Attachments
        {
            public readonly List<string> Files = new List<string>();

            public void Add(object Source, object Type = null, object Position = null, object DisplayName = null)
            {
                string file = Convert.ToString(Source);
                if (!File.Exists(file)) throw new FileNotFoundException("Cannot add the attachment: the file was not found.", file);
                Files.Add(file);
            }
        }
    }
}
