/*
 * Keeps the text of two log files on screen and updates it whenever either file is written. The
 * constructor turns debug tracing on, makes sure both files exist, starts a FileSystemWatcher on
 * each and loads each file once. After that, each watcher event rereads its file into DebugLogText
 * or ErrorLogText, and PropertyChanged updates the view. The clear methods truncate the files on
 * disk. Dispose turns tracing off and stops the watchers, and callers must invoke it themselves.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Runtime.CompilerServices;
using IXTETOR;

namespace Pelviria.Pro.WPF.ViewModels.Debugging
{
    public class TraceLogViewerViewModel : INotifyPropertyChanged
    {
        private readonly FileSystemWatcher _debugLogFileWatcher;
        private readonly FileSystemWatcher _errorLogFileWatcher;
        private string _debugLogText;
        private string _errorLogText;
        private readonly string _debugLogFullPath;
        private readonly string _errorLogFullPath;
        /// <summary>
        /// Debug.log is also the file that Tracer's listener writes to. Both names double as the
        /// watcher filters.
        /// </summary>
        private readonly string _debugLogFileName = "Debug.log";
        private readonly string _errorLogFileName = "Trace.log";

        public TraceLogViewerViewModel()
        {
            // In design mode the constructor stops here, so tracing stays off and the paths and
            // watchers stay null.
            if (GetIsInDesignMode()) return;

            // This call also triggers Tracer's static constructor, which creates the Tracing
            // folder. EnsureFileExists depends on it, because File.Create throws when the folder
            // is missing.
            Tracer.EnableDebugTracing();

            var publicFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData);
            // This is the same folder that Tracer builds with Path.Combine.
            var tracingPath = $@"{publicFolder}\Pelviria Pro V5\Tracing";
            _debugLogFullPath = $@"{tracingPath}\{_debugLogFileName}";
            _errorLogFullPath = $@"{tracingPath}\{_errorLogFileName}";
            
            // The files are created before the watchers start and before the first load, so each
            // load has a file to open.
            EnsureFileExists(_debugLogFullPath);
            EnsureFileExists(_errorLogFullPath);

            _debugLogFileWatcher = GetFileWatcher(tracingPath, _debugLogFileName, OnDebugLogChanged);
            _errorLogFileWatcher = GetFileWatcher(tracingPath, _errorLogFileName, OnErrorLogChanged);

            DebugLogText = LoadLogFile(_debugLogFullPath);
            ErrorLogText = LoadLogFile(_errorLogFullPath);
        }

        public string DebugLogText
        {
            get => _debugLogText;
            set
            {
                if (value == _debugLogText)
                    return;

                _debugLogText = value;
                OnPropertyChanged();
            }
        }

        public string ErrorLogText
        {
            get => _errorLogText;
            set
            {
                if (value == _errorLogText)
                    return;

                _errorLogText = value;
                OnPropertyChanged();
            }
        }

        private void EnsureFileExists(string fullPath)
        {
            if (File.Exists(fullPath))
                return;

            // The using block closes the new handle at once and leaves an empty file that other
            // writers can open.
            using (File.Create(fullPath)) {}
        }

        private FileSystemWatcher GetFileWatcher(string path, string fileName, FileSystemEventHandler onChangedEvent)
        {
            // With only LastWrite in NotifyFilter, renames and deletions of the file do not raise
            // Changed.
            var fileWatcher = new FileSystemWatcher
            {
                Path = @path,
                Filter = fileName,
                NotifyFilter = NotifyFilters.LastWrite
            };

            fileWatcher.Changed += onChangedEvent;
            fileWatcher.EnableRaisingEvents = true;

            return fileWatcher;
        }

        private void OnDebugLogChanged(object source, FileSystemEventArgs e)
        {
            // This runs on a watcher thread, and each event rereads the whole file, so a burst of
            // writes causes repeated full reads.
            DebugLogText = LoadLogFile(e.FullPath);
        }

        private void OnErrorLogChanged(object source, FileSystemEventArgs e)
        {
            ErrorLogText = LoadLogFile(e.FullPath);
        }

        private string LoadLogFile(string path)
        {
            try
            {
                // FileShare.ReadWrite lets the file be opened while the tracer's listener still
                // holds it for writing.
                using (var stream = new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                using (var streamReader = new StreamReader(stream))
                {
                    return streamReader.ReadToEnd();
                }
            }
            catch (IOException e)
            {
                // If the read fails, the exception text is displayed in place of the log content.
                return Exceptions.ToString(e);
            }
        }

        private void ClearLog(string path)
        {
            using (var stream = new FileStream(path, FileMode.Open, FileAccess.Write, FileShare.ReadWrite))
            {
                // This truncates the file to zero bytes. The text properties are not reset here,
                // so the view changes only when the watcher reports the write.
                stream.SetLength(0);
            }
        }

        public void ClearDebugLog()
        {
            ClearLog(_debugLogFullPath);
        }

        public void ClearErrorLog()
        {
             ClearLog(_errorLogFullPath);
        }

        /// <summary>
        /// The handlers are detached before the watchers are disposed, so no later Changed event
        /// updates this instance.
        /// </summary>
        public void Dispose()
        {
            Tracer.DisableDebugTracing();

            _debugLogFileWatcher.Changed -= OnDebugLogChanged;
            _errorLogFileWatcher.Changed -= OnErrorLogChanged;
            _debugLogFileWatcher?.Dispose();
            _errorLogFileWatcher?.Dispose();
        }

        private bool GetIsInDesignMode()
        {
            // Design time is detected either by LicenseManager or by the host process name.
            // ToLower makes the substring test case-insensitive.
            return LicenseManager.UsageMode == LicenseUsageMode.Designtime ||
                   GetProcessName() == "WpfSurface" ||
                   GetProcessName().ToLower().Contains("ncrunch");
        }

        private string GetProcessName()
        {
            // The using block releases the Process object. This method can run twice in one
            // design-mode check.
            using (var thisProcess = System.Diagnostics.Process.GetCurrentProcess())
            {
                return thisProcess.ProcessName;
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        protected virtual void OnPropertyChanged([CallerMemberName] string propertyName = null)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
