/*
 * HmrcException subtype thrown by HmrcApiErrorHandler for 400 responses, so callers can catch them
 * separately.
 */
using System.Net;
using Pelviria.Shared;

namespace Pelviria.Hmrc
{
    public class HmrcBadRequestException : HmrcException
    {
        public HmrcBadRequestException(HttpStatusCode httpErrorCode, HmrcJsonErrors errors)
            : base(httpErrorCode, errors)
        {
        }
    }
}
