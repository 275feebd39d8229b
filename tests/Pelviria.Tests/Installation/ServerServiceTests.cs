/*
 * Checks the sc.exe command lines that ServerService builds by running it against a fake cmd.exe.
 * The constructor writes a shell script, marks it executable and puts its folder ahead of the old
 * PATH. Dispose restores PATH and removes the folder. Tests read the log the script appends to
 * through Calls.
 */
using System;
using System.IO;
using System.ServiceProcess;
using System.Threading.Tasks;
using Pelviria.Installation;
using Xunit;

namespace Pelviria.Tests.Installation
{
    /// <summary>
    /// A cmd.exe script placed first on PATH records the arguments each sc.exe call receives.
    /// </summary>
    public class ServerServiceTests : IDisposable
    {
        private readonly string Dir = Path.Combine(Path.GetTempPath(), "fakecmd-" + Guid.NewGuid());
        private readonly string OldPath = System.Environment.GetEnvironmentVariable("PATH");

        public ServerServiceTests()
        {
            Directory.CreateDirectory(Dir);
            var script = Path.Combine(Dir, "cmd.exe");
            // printf writes each argument on its own line, and echo then adds an empty line, so a
            // blank line closes each call's record.
            File.WriteAllText(script, "#!/bin/sh\nprintf '%s\\n' \"$@\" >> \"$(dirname \"$0\")/log\"\necho >> \"$(dirname \"$0\")/log\"\n");
            System.Diagnostics.Process.Start("chmod", "+x " + script).WaitForExit();
            System.Environment.SetEnvironmentVariable("PATH", Dir + ":" + OldPath);
        }

        public void Dispose()
        {
            System.Environment.SetEnvironmentVariable("PATH", OldPath);
            Directory.Delete(Dir, true);
        }

        /// <summary>
        /// Splitting on a blank line gives one entry per call, and dropping empty entries removes
        /// what follows the final record.
        /// </summary>
        private string[] Calls() => File.ReadAllText(Path.Combine(Dir, "log")).Split(new[] { "\n\n" }, StringSplitOptions.RemoveEmptyEntries);

        [Fact]
        public async Task CreateAndDeleteQuoteTheServiceNameAndPath()
        {
            // The company name contains an apostrophe and double quotes. The assertions show the
            // service name still reaches sc.exe as one argument with them intact, in the form
            // Pelviria Server (name - description).
            var service = new ServerService("Bob's \"Best\"", "Shop");
            await service.CreateService(@"C:\Pelviria\Bob\Bin\RenvaTra.exe");
            await service.CreateService(@"C:\Pelviria\Bob\Bin\", ServiceStartMode.Disabled);
            await service.DeleteService();

            var calls = Calls();
            // The description call at index 1 follows the first create. Five calls fit two
            // creates, each with its description, plus the delete.
            Assert.Equal(5, calls.Length);
            // With no start mode given, the service is created with start= auto, and the binpath
            // is passed as given.
            Assert.Equal("/c\nsc.exe\ncreate\nPelviria Server (Bob's \"Best\" - Shop)\nbinpath=\nC:\\Pelviria\\Bob\\Bin\\RenvaTra.exe\nstart=\nauto", calls[0]);
            Assert.StartsWith("/c\nsc.exe\ndescription\nPelviria Server (Bob's \"Best\" - Shop)\n", calls[1]);
            // A folder path is passed through unchanged, and the Disabled mode becomes start=
            // disabled.
            Assert.Equal("/c\nsc.exe\ncreate\nPelviria Server (Bob's \"Best\" - Shop)\nbinpath=\nC:\\Pelviria\\Bob\\Bin\\\nstart=\ndisabled", calls[2]);
            Assert.Equal("/c\nsc.exe\ndelete\nPelviria Server (Bob's \"Best\" - Shop)", calls[4].TrimEnd('\n'));
        }

        [Fact]
        public async Task ServiceNameMustBeSetFirst()
        {
            var service = new ServerService();
            // Without a name, DeleteService throws before any sc.exe call, so the first logged
            // call is the delete made after SetServiceName.
            await Assert.ThrowsAsync<Exception>(() => service.DeleteService());

            service.SetServiceName("A", "B");
            await service.DeleteService();
            Assert.Equal("/c\nsc.exe\ndelete\nPelviria Server (A - B)", Calls()[0].TrimEnd('\n'));
        }
    }
}
