/*
 * Carries the HTTP status and the parsed HMRC error list from a failed call. No message is passed
 * to the base constructor, so Message is the default text and the detail lives in Errors.
 */
using System;
using System.Net;
using Pelviria.Shared;

namespace Pelviria.Hmrc
{
    public class HmrcException : Exception
    {
        public HttpStatusCode HttpErrorCode { get; }
        public HmrcJsonErrors Errors { get; }
    
        public HmrcException(HttpStatusCode httpErrorCode, HmrcJsonErrors errors)
        {
            HttpErrorCode = httpErrorCode;
            Errors = errors;
        }
    }
}
