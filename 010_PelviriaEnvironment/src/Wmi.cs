/*
 * Gets the machine's manufacturer and model by running WMIC through the injected process executor
 * and taking the line after the header.
 */
using System;
using System.Linq;

namespace Pelviria.Environment
{
    using Pelviria.Processes;

    public class Wmi : IWmi
    {
        private readonly IProcessExecutor _processExecutor;
         public Wmi(IProcessExecutor processExecutor)
         {
             _processExecutor = processExecutor;
         }

        public string GetComputerMake()
        {
            // Drops carriage returns, splits on line feeds, removes empty lines and trailing
            // spaces; e.g. "Manufacturer \r\nX\r\n" yields ["Manufacturer", "X"].
            var lines = _processExecutor.ExecuteCommandLine("WMIC", "computersystem get manufacturer").Where(x => x != '\r').ToArray();
            var cleanLines = string.Concat(lines).Split('\n').Where(x => x != string.Empty).ToArray();
            var trimmedArray = cleanLines.Select(x => x.TrimEnd()).ToArray();

            // Index 0 is the column header, so fewer than two lines means no value and an empty
            // string.
            if (trimmedArray.Length < 2)
            {
                return string.Empty;
            }

            return trimmedArray[1];
        }

        /// <summary>
        /// Same parsing as GetComputerMake, for the model column.
        /// </summary>
        public string GetComputerModel()
        {
            var lines = _processExecutor.ExecuteCommandLine("WMIC", "computersystem get model").Where(x => x != '\r').ToArray();
            var cleanLines = string.Concat(lines).Split('\n').Where(x => x != string.Empty).ToArray();
            var trimmedArray = cleanLines.Select(x => x.TrimEnd()).ToArray();

            if (trimmedArray.Length < 2)
            {
                return string.Empty;
            }

            return trimmedArray[1];
        }
    }
}
