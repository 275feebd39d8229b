// Stands in for Indy for .NET's FTP client component (Indy.Sockets.FTP, with its TWorkMode and OnWork progress event),
// which is not served; called members only. Each command is one FtpWebRequest on a connection group of this
// component, so Disconnect closes the control connection the way Indy's QUIT does.
using System;
using System.ComponentModel;
using System.IO;
using System.Net;

namespace Indy.Sockets
{
    public enum TWorkMode { wmRead, wmWrite }

    /// <summary>Progress of a transfer: AWorkCount is the number of bytes moved so far.</summary>
    public delegate void TWorkEvent(object ASender, TWorkMode AWorkMode, int AWorkCount);

    public class FTP : Component
    {
        private readonly string _group = "Indy.Sockets.FTP." + Guid.NewGuid().ToString("N");
        private string _dir = "";
        private bool _connected;

        public string Host { get; set; }
        public string Username { get; set; }
        public string Password { get; set; }
        public bool Passive { get; set; }

        public event TWorkEvent OnWork;

        /// <summary>Logs in and asks the working directory, so a wrong host or login fails here.</summary>
        public void Connect()
        {
            _dir = "";
            Send(WebRequestMethods.Ftp.PrintWorkingDirectory, "", null);
            _connected = true;
        }

        /// <summary>Makes dir (relative to the current directory, or from the root when it starts with /) the current one; it must exist.</summary>
        public void ChangeDir(string dir)
        {
            var next = dir.StartsWith("/") ? "%2F" + dir.TrimStart('/') : (_dir.Length == 0 ? dir : _dir + "/" + dir);
            next = next.TrimEnd('/');
            Send(WebRequestMethods.Ftp.ListDirectory, next + "/", null);
            _dir = next;
        }

        /// <summary>Uploads the local file under destFile in the current directory, raising OnWork as the bytes go.</summary>
        public void Put(string sourceFile, string destFile, bool append)
        {
            var request = Request(append ? WebRequestMethods.Ftp.AppendFile : WebRequestMethods.Ftp.UploadFile, Path(destFile));
            using (var source = File.OpenRead(sourceFile))
            {
                request.ContentLength = source.Length;
                using (var target = request.GetRequestStream())
                {
                    var buffer = new byte[32768];
                    int read, sent = 0;
                    while ((read = source.Read(buffer, 0, buffer.Length)) > 0)
                    {
                        target.Write(buffer, 0, read);
                        sent += read;
                        OnWork?.Invoke(this, TWorkMode.wmWrite, sent);
                    }
                }
            }
            using (request.GetResponse()) { }
        }

        public void Delete(string fileName) => Send(WebRequestMethods.Ftp.DeleteFile, Path(fileName), null);

        public void Rename(string oldName, string newName) => Send(WebRequestMethods.Ftp.Rename, Path(oldName), newName);

        /// <summary>Closes the control connection; a component never connected has nothing to close.</summary>
        public void Disconnect()
        {
            if (!_connected) return;
            _connected = false;
            ServicePointManager.FindServicePoint(new Uri("ftp://" + Host + "/")).CloseConnectionGroup(_group);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Disconnect();
            base.Dispose(disposing);
        }

        private string Path(string fileName) => _dir.Length == 0 ? fileName : _dir + "/" + fileName;

        private FtpWebRequest Request(string method, string path)
        {
            var request = (FtpWebRequest)WebRequest.Create("ftp://" + Host + "/" + path);
            request.Method = method;
            request.Credentials = new NetworkCredential(Username, Password);
            request.UsePassive = Passive;
            request.UseBinary = true;
            request.KeepAlive = true;
            request.ConnectionGroupName = _group;
            return request;
        }

        private void Send(string method, string path, string renameTo)
        {
            var request = Request(method, path);
            if (renameTo != null) request.RenameTo = renameTo;
            using (var response = (FtpWebResponse)request.GetResponse())
            using (var stream = response.GetResponseStream())
                stream?.CopyTo(Stream.Null);
        }
    }
}
