/*
 * A separate HmrcException subtype that callers can catch on its own; it adds no data of its own.
 */
using System.Net;
using Pelviria.Shared;

namespace Pelviria.Hmrc
{
    public class HmrcAuthorisationExpiredException : HmrcException
    {
        public HmrcAuthorisationExpiredException(HttpStatusCode httpErrorCode, HmrcJsonErrors errors)
            : base(httpErrorCode, errors)
        {
        }
    }
}
