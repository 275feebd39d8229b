/*
 * Formats an exception and its whole chain of inner exceptions into one multi-line string for the
 * log. Each entry gives the type, message and stack trace, and inner entries are numbered from 1
 * and wrapped in begin and end markers.
 */
using System;

namespace Pelviria.ClientSetup.Classes
{
    public static class Exceptions
    {
        public static string ToString(Exception Ex)
        {
            string msg = "Exception type " + Ex.GetType().ToString() + System.Environment.NewLine;
            msg += "Exception message: " + Ex.Message + System.Environment.NewLine;
            msg += "Stack trace: " + Ex.StackTrace + System.Environment.NewLine;

            Exception xT = Ex;
            var xCount = 1;
            // Goes down one level per pass until it reaches an exception with no inner one. For
            // example, two nested inner exceptions give blocks (1) and (2).
            while (xT.InnerException != null)
            {
                msg += "---BEGIN InnerException (" + xCount + ")--- " + System.Environment.NewLine;
                msg += "Exception type " + xT.InnerException.GetType().ToString() + System.Environment.NewLine;
                msg += "Exception message: " + xT.InnerException.Message + System.Environment.NewLine;
                msg += "Stack trace: " + xT.InnerException.StackTrace + System.Environment.NewLine;
                msg += "---END Inner Exception" + System.Environment.NewLine;
                xT = xT.InnerException;
                xCount++;
            }

            return msg;
        }
    }
}
