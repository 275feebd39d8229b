/*
 * Formats an exception and its chain of inner exceptions into one multi-line text, and defines
 * exception types nested under one base so callers can catch them all together or each case alone.
 * ToString writes the outer exception's type, message and stack trace, then walks the
 * InnerException links and numbers each block. It ends with the call stack of the thread doing the
 * formatting.
 */
using System;

namespace Pelviria.PaymentSense.Common
{
    public class Exceptions
    {
        /// <summary>
        /// Returns details of a passed Exception to a string
        /// </summary>
        /// <param name="Ex">Takes an Exception object as a paramater</param>
        public static string ToString(Exception Ex)
        {
            // Ex must not be null, since GetType is called on it with no check; a StackTrace that
            // is null for a never-thrown exception adds nothing to the text.
            string Return = "Exception type " + Ex.GetType().ToString() + System.Environment.NewLine + "Exception message: " + Ex.Message + System.Environment.NewLine + "Stack trace: " + Ex.StackTrace + System.Environment.NewLine;

            //If an exception has been thrown within another exception loop through every inner exception and add it to the return string
            Exception tmpInnerExcept = Ex;
            int i = 1;
            // Each pass writes the current exception's inner one and then steps down to it, so for
            // a chain A, B, C the blocks are numbered 1 for B and 2 for C, and the loop stops once
            // C has no inner exception.
            while (tmpInnerExcept.InnerException != null)
            {
                Return = Return + "---BEGIN InnerException (" + i.ToString() + ")--- " + System.Environment.NewLine + "Exception type " + tmpInnerExcept.InnerException.GetType().ToString() + System.Environment.NewLine + "Exception message: " + tmpInnerExcept.InnerException.Message + System.Environment.NewLine + "Stack trace: " + tmpInnerExcept.InnerException.StackTrace + System.Environment.NewLine + "---END Inner Exception" + System.Environment.NewLine + System.Environment.NewLine;
                tmpInnerExcept = tmpInnerExcept.InnerException;
                i++;
            }

            //Put the whole trace at the end of the message!
            Return = Return + System.Environment.NewLine + System.Environment.NewLine + System.Environment.StackTrace + System.Environment.NewLine + System.Environment.NewLine;
            // The appended Environment.StackTrace is the stack where ToString was called, not
            // where the exception was thrown.
            return Return;
        }

        //  credit card exceptions
        public class PaymentSenseException : Exception
        {
            /// <summary>
            /// Base of the nested exception types below, so one catch clause handles every one of
            /// them.
            /// </summary>
            public PaymentSenseException(string message) : base(message)
            {
            }
        }

        public class ServerFault500Exception : PaymentSenseException
        {
            public ServerFault500Exception(string message) : base(message)
            {
            }
        }

        public class NotAuthorised401Exception : PaymentSenseException
        {
            public NotAuthorised401Exception(string message) : base(message)
            {
            }
        }

        public class ResourceNotFound404Exception : PaymentSenseException
        {
            public ResourceNotFound404Exception(string message) : base(message)
            {
            }
        }

        public class UnknownResponseException : PaymentSenseException
        {
            public UnknownResponseException(string message) : base(message)
            {
            }
        }

        public class ConflictException : PaymentSenseException
        {
            public ConflictException(string message) : base(message)
            {
            }
        }

        public class GeneralException : PaymentSenseException
        {
            public GeneralException(string message) : base(message)
            {
            }
        }

        public class NullReceiptTextException : PaymentSenseException
        {
            public NullReceiptTextException(string message) : base(message)
            {
            }
        }

        public class RePrintReceiptTextException : PaymentSenseException
        {
            public RePrintReceiptTextException(string message) : base(message)
            {
            }
        }
    }
}
