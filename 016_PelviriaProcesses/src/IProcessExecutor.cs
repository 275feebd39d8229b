/*
 * Declares the operations for running external programs or cmd.exe commands, either awaited or
 * returning their output as text.
 */
using System.Threading.Tasks;

namespace Pelviria.Processes
{
	public interface IProcessExecutor
	{
		Task ExecuteAsync( string fileName, string args, bool windowVisible = false, string workingDirectory = null );
		Task ExecuteAsync( string filePath, string args );
		Task ExecuteCommandLineAsync( string command, string args );
		string ExecuteCommandLine( string command, string args );
	}
}
