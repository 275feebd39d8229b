/*
 * Starts external programs or cmd.exe commands as child processes and, when a message bus is
 * given, reports their start, output and completion as notifications. The general ExecuteAsync
 * only sets the window style and working directory, starts the program and waits on a pool thread
 * for it to exit. The two-argument ExecuteAsync and ExecuteCommandLineAsync redirect both output
 * streams and post lines while the child runs, then post what remains and a completion event.
 * ExecuteCommandLine returns standard output and standard error joined into one string.
 */
using Pelviria.MessageBus;
using System.Diagnostics;
using System.IO;
using System.Threading.Tasks;

namespace Pelviria.Processes
{
	public class ProcessExecutor : IProcessExecutor
	{
		/// <summary>
		/// Topic names passed as the first argument of every PostNotification call: lifecycle
		/// events, stdout text and stderr text.
		/// </summary>
		readonly string ProcessEventMessage = "ProcessEvent";
		readonly string ProcessStdOutMessage = "ProcessStdOut";
		readonly string ProcessStdErrorMessage = "ProcessStdError";
		private readonly IMessageBus _messageBus;

		/// <summary>
		/// The bus is optional; with null, every ?. post below is skipped and the methods only run
		/// the process.
		/// </summary>
		public ProcessExecutor( IMessageBus messageBus = null )
		{
			_messageBus = messageBus;
		}

		public async Task ExecuteAsync( string fileName, string args, bool windowVisible = false, string workingDirectory = null )
		{
			var proc = new Process();
			proc.StartInfo.FileName = fileName;
			proc.StartInfo.Arguments = args;
			// Without an explicit directory, the child runs in its executable's folder, e.g.
			// C:\Tools\a.exe runs in C:\Tools.
			if ( workingDirectory == null )
			{
				proc.StartInfo.WorkingDirectory = Path.GetDirectoryName( fileName );
			}
			else
			{
				proc.StartInfo.WorkingDirectory = workingDirectory;
			}

			if ( windowVisible )
			{
				proc.StartInfo.WindowStyle = ProcessWindowStyle.Normal;
				proc.StartInfo.CreateNoWindow = false;
			}
			else
			{
				proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden;
				proc.StartInfo.CreateNoWindow = true;
			}

			proc.Start();
			// Waits for exit on a pool thread so the caller is not blocked; the timeout is
			// int.MaxValue milliseconds.
			await Task.Run( () => proc.WaitForExit( int.MaxValue ) );
		}

		public async Task ExecuteAsync( string filePath, string args )
		{
			_messageBus?.PostNotification( ProcessEventMessage,
				$"ProcessExecutor - Starting. FileName: {filePath}, Arguments: {args}, Working Directory: {Path.GetDirectoryName( filePath )}" );

			var proc = new Process();
			proc.StartInfo.FileName = filePath;
			proc.StartInfo.Arguments = args;
			proc.StartInfo.WorkingDirectory = Path.GetDirectoryName( filePath );
			proc.StartInfo.RedirectStandardOutput = true;
			proc.StartInfo.RedirectStandardError = true;
			// Redirecting the streams requires UseShellExecute to be off, so the file is started
			// directly.
			proc.StartInfo.UseShellExecute = false;
			proc.StartInfo.CreateNoWindow = true;

			proc.Start();
			await Task.Run( () =>
			{
				// Polls while the child runs, posting at most one line from each stream per pass,
				// each with a newline added.
				while ( !proc.HasExited )
				{
					if ( proc.StandardOutput.Peek() >= 0 )
					{
						_messageBus?.PostNotification( ProcessStdOutMessage, $"{proc.StandardOutput.ReadLine()}{System.Environment.NewLine}" );
					}

					if ( proc.StandardError.Peek() >= 0 )
					{
						_messageBus?.PostNotification( ProcessStdErrorMessage, $"{proc.StandardError.ReadLine()}{System.Environment.NewLine}" );
					}
				}
			} );

			// After exit, any text still buffered in either stream is posted as one message per
			// stream, even when it is empty.
			_messageBus?.PostNotification( ProcessStdOutMessage, $"{proc.StandardOutput.ReadToEnd()}" );
			_messageBus?.PostNotification( ProcessStdErrorMessage, $"{proc.StandardError.ReadToEnd()}" );

			_messageBus?.PostNotification( ProcessEventMessage, $"ProcessExecutor - Process complete." );
		}

		public async Task ExecuteCommandLineAsync( string command, string args )
		{
			_messageBus?.PostNotification( ProcessEventMessage,
				$"ProcessExecutor - Starting. Command: {command}, Arguments: {args}, Working Directory: {Path.GetDirectoryName( command )}" );

			var proc = new Process();
			proc.StartInfo.FileName = "cmd.exe";
			// /c makes cmd.exe run the text and then exit; command "dir" with args "/b" gives "/c
			// dir /b".
			proc.StartInfo.Arguments = $"/c {command} {args}";
			proc.StartInfo.RedirectStandardOutput = true;
			proc.StartInfo.RedirectStandardError = true;
			proc.StartInfo.UseShellExecute = false;
			proc.StartInfo.CreateNoWindow = true;

			proc.Start();
			await Task.Run( () =>
			{
				while ( !proc.HasExited )
				{
					if ( proc.StandardOutput.Peek() >= 0 )
					{
						_messageBus?.PostNotification( ProcessStdOutMessage, $"{proc.StandardOutput.ReadLine()}{System.Environment.NewLine}" );
					}

					if ( proc.StandardError.Peek() >= 0 )
					{
						_messageBus?.PostNotification( ProcessStdErrorMessage, $"{proc.StandardError.ReadLine()}{System.Environment.NewLine}" );
					}
				}
			} );

			_messageBus?.PostNotification( ProcessStdOutMessage, $"{proc.StandardOutput.ReadToEnd()}" );
			_messageBus?.PostNotification( ProcessStdErrorMessage, $"{proc.StandardError.ReadToEnd()}" );

			_messageBus?.PostNotification( ProcessEventMessage, $"ProcessExecutor - Process complete." );
		}

		public string ExecuteCommandLine( string command, string args )
		{
			var process = new Process();
			process.StartInfo.FileName = "cmd.exe";
			process.StartInfo.Arguments = $"/c {command} {args}";
			process.StartInfo.RedirectStandardOutput = true;
			process.StartInfo.RedirectStandardError = true;
			process.StartInfo.UseShellExecute = false;
			process.StartInfo.CreateNoWindow = true;

			process.Start();

			// Stderr is read asynchronously while stdout is read synchronously, so neither pipe
			// fills up and stalls the child; the result is stdout followed by stderr.
			var errorTask = process.StandardError.ReadToEndAsync();
			return $"{process.StandardOutput.ReadToEnd()}{errorTask.Result}";
		}
	}
}
