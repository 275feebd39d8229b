using System;
using System.IO;
using System.Reflection;
using System.Runtime.Serialization;
using Pelviria.Uninstaller.Classes;
using Xunit;

namespace Pelviria.Tests.Installers
{
    public class UninstallTests : IDisposable
    {
        private readonly string Root = Path.Combine(Path.GetTempPath(), "PelviriaUninstall" + Guid.NewGuid().ToString("N"));

        public void Dispose()
        {
            if (Directory.Exists(Root)) Directory.Delete(Root, true);
        }

        private string Write(params string[] parts)
        {
            var file = Path.Combine(Root, Path.Combine(parts));
            Directory.CreateDirectory(Path.GetDirectoryName(file));
            File.WriteAllText(file, parts[parts.Length - 1]);
            return file;
        }

        /// <summary>
        /// The server uninstaller's folder removal (the step after the service is deleted).
        /// </summary>
        private void RemoveServerFolder()
        {
            var uninstaller = (ServerUninstaller)FormatterServices.GetUninitializedObject(typeof(ServerUninstaller));
            typeof(ServerUninstaller).GetMethod("RecursiveDelete", BindingFlags.Instance | BindingFlags.NonPublic)
                .Invoke(uninstaller, new object[] { new DirectoryInfo(Root) });
        }

        [Fact]
        public void ServerUninstallKeepsBackupsAndCopiesTheDatabaseIntoThem()
        {
            Write("Bin", "RenvaTra.exe");
            Write("Report", "XSL", "Sales.xsl");
            Write("Data", "Pelviria.mdf");
            var oldBackup = Write("Backups", "Monday.bak");

            RemoveServerFolder();

            Assert.False(Directory.Exists(Path.Combine(Root, "Bin")));
            Assert.False(Directory.Exists(Path.Combine(Root, "Report")));
            Assert.False(File.Exists(Path.Combine(Root, "Data", "Pelviria.mdf")));
            Assert.True(File.Exists(oldBackup));
            Assert.Equal("Pelviria.mdf", File.ReadAllText(Path.Combine(Root, "Backups", "Pelviria.mdf")));
        }
    }
}
