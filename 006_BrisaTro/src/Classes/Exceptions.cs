/*
 * Turns an exception into a multi-line report of its type, message and stack trace, then adds one
 * delimited section per nested inner exception for the setup log.
 */
using System;

namespace BrisaTro.Classes
{
    public static class Exceptions
    {
        public static string ToString(Exception Ex)
        {
            string s = "Exception type " + Ex.GetType() + System.Environment.NewLine +
                         "Exception message: " + Ex.Message + System.Environment.NewLine +
                         "Stack trace: " + Ex.StackTrace + System.Environment.NewLine;

            Exception iex = Ex;
            int i = 1;
            // Follows InnerException until it is null, numbering sections from 1. An exception
            // wrapping A, which wraps B, yields section (1) for A and section (2) for B.
            while (iex.InnerException != null)
            {
                s = s + "---BEGIN InnerException (" + i + ")--- " + System.Environment.NewLine +
                           "Exception type " + iex.InnerException.GetType() + System.Environment.NewLine +
                           "Exception message: " + iex.InnerException.Message + System.Environment.NewLine +
                           "Stack trace: " + iex.InnerException.StackTrace + System.Environment.NewLine +
                           "---END Inner Exception" + System.Environment.NewLine;

                iex = iex.InnerException;
                i = i + 1;
            }
            return s;
        }
    }
}
