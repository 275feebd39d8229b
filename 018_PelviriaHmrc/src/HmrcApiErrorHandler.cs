/*
 * Turns a failed HMRC response body into a thrown exception by trying to parse it against each
 * known error shape in turn; the first shape that matches wins. The method never returns normally:
 * every branch throws, including the fallback for a body that matches no shape. HMRC error shapes
 * become HmrcException, or HmrcBadRequestException for status 400. OAuth shapes and unknown bodies
 * become HttpException, which carries the numeric status.
 */
using System.Diagnostics;
using System.Net;
using System.Web;
using Pelviria.Shared;

namespace Pelviria.Hmrc
{
    public class HmrcApiErrorHandler
    {
        /// <summary>
        /// The parse is strict: a body matches a type only when each of its JSON properties has a
        /// member on that type. The order of the checks therefore decides which type claims a body
        /// that would fit more than one.
        /// </summary>
        public void HandleError(HttpStatusCode httpErrorCode, string jsonErrorResponse)
        {
            if (jsonErrorResponse.TryParseJson<HmrcJsonError>(out var hmrcJsonError))
            {
                // The single error is copied into the list-style type so that both HMRC branches
                // throw exceptions carrying the same payload type.
                var hmrcJsonErrors = new HmrcJsonErrors
                {
                    Code = hmrcJsonError.Code,
                    Message = hmrcJsonError.Message,
                    ReactivationTimeStamp = hmrcJsonError.ReactivationTimeStamp
                };

                Trace.TraceError($"HmrcApiErrorHandler.HandleError() - HttpErrorCode:{httpErrorCode} - " +
                                 "HmrcJsonError code:" + hmrcJsonError.Code +
                                 ", message:" + hmrcJsonError.Message + ".");

                // A 400 gets the subtype so callers can catch bad requests on their own. Every
                // other status gets the base HmrcException.
                if (httpErrorCode == HttpStatusCode.BadRequest)
                    throw new HmrcBadRequestException(httpErrorCode, hmrcJsonErrors);
                throw new HmrcException(httpErrorCode, hmrcJsonErrors);
            }

            if (jsonErrorResponse.TryParseJson<HmrcJsonErrors>(out var hmrcJsonErrorList))
            {
                Trace.TraceError($"HmrcApiErrorHandler.HandleError() - HmrcJsonErrors httpErrorCode:{httpErrorCode}");

                if (httpErrorCode == HttpStatusCode.BadRequest)
                    throw new HmrcBadRequestException(httpErrorCode, hmrcJsonErrorList);
                throw new HmrcException(httpErrorCode, hmrcJsonErrorList);
            }

            // The OAuth shapes throw HttpException instead of HmrcException, so a catch for
            // HmrcException will not see these failures.
            if (jsonErrorResponse.TryParseJson<OAuth2Error>(out var oAuth2Error))
            {
                Trace.TraceError($"HmrcApiErrorHandler.HandleError() - OAuth2Error httpErrorCode:{httpErrorCode}, " +
                                 "oAuth2Error:" + oAuth2Error.Error);
                throw new HttpException((int)httpErrorCode, oAuth2Error.Error);
            }

            if (jsonErrorResponse.TryParseJson<OAuth2Fault>(out var oAuth2Fault))
            {
                Trace.TraceError($"HmrcApiErrorHandler.HandleError() - OAuth2Fault httpErrorCode:{httpErrorCode}, " +
                                 "OAuth2Fault:" + oAuth2Fault.Fault.FaultString);
                throw new HttpException((int)httpErrorCode, oAuth2Fault.Fault.FaultString);
            }
            
            if (jsonErrorResponse.TryParseJson<GenericOauthError>(out var genericOauthError))
            {
                Trace.TraceError($"HmrcApiErrorHandler.HandleError() - GenericOauthError httpErrorCode:{httpErrorCode}, " +
                                 "error_description:" + genericOauthError.error_description);
                // The message joins the error code and its description with " - ".
                throw new HttpException((int)httpErrorCode, $"{genericOauthError.error} - {genericOauthError.error_description}");
            }
            
            // This branch is reached for any body that fits no known shape, including a null body.
            // The raw body becomes the exception message.
            Trace.TraceError($"HmrcApiErrorHandler.HandleError() - Unknown error:{httpErrorCode}, " +
                             "jsonErrorResponse:" + jsonErrorResponse);
            throw new HttpException((int)httpErrorCode, jsonErrorResponse);
        }
    }
}
