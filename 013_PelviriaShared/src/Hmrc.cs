using System;
using System.Collections.Generic;

namespace Pelviria.Shared
{
    /// <summary>
    /// Class containing authorisation tokens from HMRC
    /// </summary>
    public class HmrcAuthorisationTokens
    {
        /// <summary>
        /// Error holds the failure text when the token request did not succeed; the token fields
        /// may then be empty.
        /// </summary>
        public string AccessToken { get; set; }
        public string RefreshToken { get; set; }
        public string Error { get; set; }
    }

    /// <summary>
    /// Class containing list of outstanding and fulfilled VAT obligations
    /// </summary>
    public class HmrcVatObligations
    {
        /// <summary>
        /// May be null if the response held no obligations key.
        /// </summary>
        public List<HmrcVatObligation> Obligations { get; set; }
    }

    /// <summary>
    /// Class containing information about an outstanding or fulfilled VAT obligation
    /// </summary>
    public class HmrcVatObligation
    {
        /// <summary>
        /// Received is not nullable, so an obligation not yet received reads as DateTime.MinValue.
        /// </summary>
        public DateTime Start { get; set; }
        public DateTime End { get; set; }
        public DateTime Due { get; set; }
        /// <summary>
        /// Kept as the raw status string from HMRC rather than mapped to an enum.
        /// </summary>
        public string Status { get; set; }
        /// <summary>
        /// Identifies the period when submitting a return against this obligation.
        /// </summary>
        public string PeriodKey { get; set; }
        public DateTime Received { get; set; }
    }

    /// <summary>
    /// Class containing response to submitted VAT return
    /// </summary>
    public class VatReturnResponse
    {
        /// <summary>
        /// The date is kept as text, as received, rather than parsed to a DateTime.
        /// </summary>
        public string ProcessingDate { get; set; }
        public string FormBundleNumber { get; set; }
        public string PaymentIndicator { get; set; }
        public string ChargeRefNumber { get; set; }
    }

    /// <summary>
    /// Class containing a single error message from HMRC API
    /// </summary>
    public class HmrcJsonError
    {
        /// <summary>
        /// Same fields as the top of HmrcJsonErrors, for responses that carry a single error.
        /// </summary>
        public string Code { get; set; }
        public string Message { get; set; }
        public string ReactivationTimeStamp { get; set; }
    }

    /// <summary>
    /// Class containing a collection of error messages from HMRC API
    /// </summary>
    public class HmrcJsonErrors
    {
        /// <summary>
        /// Errors holds per-field detail, with Path naming the field in question, and may be null
        /// when only one error is returned.
        /// </summary>
        public string Code { get; set; }
        public string Message { get; set; }
        public string ReactivationTimeStamp { get; set; }
        public List<HmrcJsonAdditionalError> Errors { get; set; }
    }

    /// <summary>
    /// Class containing additional information on an error from HMRC API
    /// </summary>
    public class HmrcJsonAdditionalError
    {
        public string Code { get; set; }
        public string Message { get; set; }
        public string Path { get; set; }
    }

    /// <summary>
    /// Class containing an error code and message from OAuth
    /// </summary>
    public class OAuth2Error
    {
        public string ErrorCode { get; set; }
        public string Error { get; set; }
    }

    /// <summary>
    /// Class containing a fault from OAuth
    /// </summary>
    public class OAuth2Fault
    {
        /// <summary>
        /// Fault errors nest the code two levels deep, under Fault then Detail.
        /// </summary>
        public OAuth2FaultBody Fault { get; set; }
    }

    /// <summary>
    /// Class containing the "fault" key from OAuth2 that contains an error message and detail
    /// </summary>
    public class OAuth2FaultBody
    {
        public string FaultString { get; set; }
        public OAuth2FaultDetail Detail { get; set; }
    }

    /// <summary>
    /// Class containing a detail object in a fault object from OAuth
    /// </summary>
    public class OAuth2FaultDetail
    {
        public string ErrorCode { get; set; }
    }

    /// <summary>
    /// Generic oauth error
    /// </summary>
    public class GenericOauthError
    {
        /// <summary>
        /// The oauth error response
        /// </summary>
        public string error { get; set; }
        /// <summary>
        /// The description of the error
        /// </summary>
        public string error_description { get; set; }
    }
}
