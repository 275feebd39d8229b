/*
 * Wraps a card-terminal REST service: each public method builds its own HttpClient with JSON
 * accept and Basic credentials, calls one endpoint under /retail/terminals, and either
 * deserializes the reply or turns a non-success status into a typed exception through
 * GenerateHttpResponseException. Sales and refunds are posted to start a transaction and return
 * its request id, which the caller then passes to GetTransactionStatus, PutSignatureVerification
 * or CancelTransaction; reports follow the same pattern with PostReportRequest then GetReport. GET
 * calls and report posts go through retry helpers that repeat the call after transport failures.
 * The only state shared between calls is the host address, the API key and the trace source.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Net.Http.Headers;
using System.Text;
using System.Net.Http;
using System.Net;
using static Pelviria.PaymentSense.Common.Reports;
using static Pelviria.PaymentSense.Common.Exceptions;
using System.Threading.Tasks;
using Pelviria.PaymentSense.Common;
using Pelviria.PaymentSense.API;

namespace Pelviria.PaymentSense.API
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Major Code Smell", "S3240:The simplest possible condition syntax should be used", Justification = "<Pending>")]
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Major Code Smell", "S2589:Boolean expressions should not be gratuitous", Justification = "<Pending>")]
    public class Server
    {
        /// <summary>
        /// Request body for the signature step; serialized with its property name unchanged, so
        /// true is sent as {"accepted":true}.
        /// </summary>
        public class SignatureVerificationBody
        {
            public bool accepted { get; set; }
        }

        /// <summary>
        /// Body posted to start a sale or refund, e.g.
        /// {"transactionType":"SALE","amount":1234,"currency":"GBP"}.
        /// </summary>
        public class TransactionRequest
        {
            public string transactionType { get; set; }
            /// <summary>
            /// Whole hundredths of the currency unit, as computed by PostSale and PostRefund from a
            /// decimal amount.
            /// </summary>
            public int amount { get; set; }
            public string currency { get; set; }
        }

        /// <summary>
        /// Shape of the terminal-list reply; the nested Terminal type is also used alone for the
        /// single-terminal reply.
        /// </summary>
        public class GetTerminalsResponse
        {
            public class Terminal
            {
                public string Location { get; set; }
                public List<string> Capabilities { get; set; }
                public string Status { get; set; }
                /// <summary>
                /// GetTerminalIds builds its result from this field only, one entry per terminal.
                /// </summary>
                public string tpi { get; set; }
                public string Currency { get; set; }
            }
            public List<Terminal> Terminals { get; set; }
        }

        /// <summary>
        /// Reply to a transaction or report post; callers keep only RequestId and use it in later
        /// status or report URLs.
        /// </summary>
        public class TransactionsResponse
        {
            public string RequestId { get; set; }
            public string Location { get; set; }
        }


        /// <summary>
        /// One receipt line for the merchant copy; CUSTOMER below has the same three fields for the
        /// customer copy.
        /// </summary>
        public class MERCHANT
        {
            public List<string> format { get; set; }
            public string type { get; set; }
            public string value { get; set; }
        }

        public class CUSTOMER
        {
            public List<string> format { get; set; }
            public string type { get; set; }
            public string value { get; set; }
        }

        /// <summary>
        /// Groups the merchant and customer receipt lines carried inside a TransactionStatus.
        /// </summary>
        public class ReceiptLines
        {
            public List<MERCHANT> Merchant { get; set; }
            public List<CUSTOMER> Customer { get; set; }
        }

        /// <summary>
        /// Full transaction state read by GetTransactionStatus; fields are filled from the reply by
        /// name and any absent field keeps its default (0 or null).
        /// </summary>
        public class TransactionStatus
        {
            public int amountBase { get; set; }
            public int amountCashback { get; set; }
            public int amountGratuity { get; set; }
            public int amountTotal { get; set; }
            public string applicationId { get; set; }
            public string applicationLabel { get; set; }
            public string authCode { get; set; }
            public string cardSchemeName { get; set; }
            public string cardHolderVerificationMethod { get; set; }
            public string currency { get; set; }
            public string dateOfExpiry { get; set; }
            public string dateOfStart { get; set; }
            public string location { get; set; }
            /// <summary>
            /// Raw notification codes; VerboseNotification turns each into display text.
            /// </summary>
            public List<string> notifications { get; set; }
            public string paymentMethod { get; set; }
            public string primaryAccountNumber { get; set; }
            public string primaryAccountNumberSequence { get; set; }
            public ReceiptLines receiptLines { get; set; }
            public string requestId { get; set; }
            public string transactionId { get; set; }
            public string transactionNumber { get; set; }
            public string transactionResult { get; set; }
            public string transactionTime { get; set; }
            public string transactionType { get; set; }
        }

        /// <summary>
        /// Maps a terminal notification code to a display string by exact, case-sensitive match, so
        /// "approved" in lower case matches no case.
        /// </summary>
        public string VerboseNotification(string notification)
        {
            switch (notification)
            {
                case "APPROVED":
                    return "Approved.";
                case "BAD_SWIPE":
                    return "Bad swipe.";
                case "CARD_ERROR":
                    return "Card error.";
                case "CARD_EXPIRED":
                    return "Card expired.";
                case "CARD_NOT_SUPPORTED":
                    return "Card not supported - try a different card.";
                case "CONNECTING":
                    return "Connecting - please wait...";
                case "CONNECTION_MADE":
                    return "Connection made...";
                case "DECLINED":
                    return "Declined.";
                case "DECLINED_BY_CARD":
                    return "Declined by card.";
                case "INSERT_CARD":
                    return "Insert card...";
                case "PIN_ENTRY":
                    return "Enter PIN...";
                case "PLEASE_WAIT":
                    return "Please wait...";
                case "PRESENT_CARD":
                    return "Present card...";
                case "PRESENT_ONLY_ONE_CARD":
                    return "Present only one card...";
                case "PROCESSING_ERROR":
                    return "Processing error.";
                case "REMOVE_CARD":
                    return "Remove card.";
                case "RETRYING":
                    return "Retrying...";
                case "REQUEST_SENT":
                    return "Request sent...";
                case "RE_PRESENT_CARD":
                    return "Re-present card...";
                case "SIGNATURE_VERIFICATION":
                    return "Signature verification required...";
                case "SIGNATURE_VERIFICATION_PROCESS_COMPLETED":
                    return "Signature verification process complete.";
                case "SIGNATURE_VERIFICATION_PROCESS_COULD_NOT_BE_COMPLETED":
                    return "Signature verification process could not be completed.";
                case "SIGNATURE_VERIFICATION_IN_PROGRESS":
                    return "Signature verification in progress...";
                case "SIGNATURE_VERIFICATION_TIMEOUT":
                    return "Signature verification timeout.";
                case "TRANSACTION_FINISHED":
                    return "Transaction finished.";
                case "TRANSACTION_STARTED":
                    return "Transaction started...";
            }
            // Unknown codes come back unchanged, so the caller always gets something to show; a
            // null code matches no case and returns null.
            return notification;
        }

        /// <summary>
        /// Every exception path, each retry and the status-request start are written here, so what
        /// appears depends on the listeners configured for this source name.
        /// </summary>
        private readonly TraceSource CardPaymentTracer = new TraceSource("Pelviria.Pro.CardPaymentTracer");

        /// <summary>
        /// Read fresh by every call when building the client's BaseAddress, so changing it affects
        /// the next request only. It must parse as an absolute URI or each call fails with
        /// GeneralException.
        /// </summary>
        public string HostAddress { get; set; }
        /// <summary>
        /// Combined into the Basic credentials of each request; like HostAddress it is read at call
        /// time, not cached.
        /// </summary>
        public string APIKey { get; set; }

        /// <summary>
        /// Only stores the two values; nothing is checked or contacted until a method runs.
        /// </summary>
        public Server(string hostAddress, string apiKey)
        {
            HostAddress = hostAddress;
            APIKey = apiKey;
        }

        /// <summary>
        /// Reads the current state of one transaction started by PostSale or PostRefund, identified
        /// by the request id those methods returned. The GET goes through SafeGetAsync, so short
        /// transport failures are retried before any status is checked.
        /// </summary>
        [System.Diagnostics.CodeAnalysis.SuppressMessage("Critical Code Smell", "S1905:Redundant casts should not be used", Justification = "<Pending>")]
        public async Task<TransactionStatus> GetTransactionStatus(string terminalId, string requestId)
        {
            try
            {
                // A new client is created and disposed for each call, so headers set below never
                // leak between requests.
                using (var client = new HttpClient())
                {

                    client.BaseAddress = new Uri(HostAddress);
                    client.DefaultRequestHeaders.Accept.Clear();
                    client.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));
                    // Every request uses Basic authentication, sending "Pelviria:" followed by
                    // APIKey, ASCII-encoded and then Base64-encoded. Non-ASCII characters in the
                    // key become '?'.
                    var byteArray = Encoding.ASCII.GetBytes($"Pelviria:{APIKey}");
                    var header = new AuthenticationHeaderValue(
                           "Basic", Convert.ToBase64String(byteArray));
                    client.DefaultRequestHeaders.Authorization = header;
                    // Traced before the request so a hang or failure can be matched to the
                    // terminal that was being polled.
                    CardPaymentTracer.TraceInformation("Server.GetTransactionStatus(" + terminalId + ") - client.GetAsync()");
                    var response = await SafeGetAsync(client,$"/retail/terminals/{terminalId}/transactions/{requestId}");
                    // Any non-2xx status falls through to the mapped exception; only 2xx replies
                    // are deserialized.
                    if (response.IsSuccessStatusCode)
                    {
                        return await response.Content.ReadAsAsync<TransactionStatus>();
                    }
                    // Thrown inside the try, so the PaymentSenseException catch below must see it
                    // first to pass it out unwrapped.
                    throw GenerateHttpResponseException(response);
                }
            }
            catch (PaymentSenseException)
            {
                // Status-mapped exceptions reach the caller as they are, keeping their type for
                // callers that branch on 401, 404, 409 or 500.
                throw;
            }
            catch (Exception ex)
            {
                // Any other failure (bad host address, transport error after the retries,
                // unreadable JSON) is traced with full detail here, because the rethrown
                // GeneralException keeps only the message.
                CardPaymentTracer.TraceInformation("Server.GetTransactionStatus(" + terminalId + ") - Exception: " + Exceptions.ToString(ex));
                throw new GeneralException("Server.GetTransactionStatus(" + terminalId + ") - Exception: " + ex.Message);
            }
        }

        /// <summary>
        /// Sends a DELETE for one transaction; success returns nothing to the caller. Unlike the
        /// GET methods this request is not retried, so a transport error surfaces at once as
        /// GeneralException.
        /// </summary>
        public async Task CancelTransaction(string terminalId, string requestId)
        {
            try
            {
                using (var client = new HttpClient())
                {
                    client.BaseAddress = new Uri(HostAddress);
                    client.DefaultRequestHeaders.Accept.Clear();
                    client.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));
                    var byteArray = Encoding.ASCII.GetBytes($"Pelviria:{APIKey}");
                    var header = new AuthenticationHeaderValue(
                           "Basic", Convert.ToBase64String(byteArray));
                    client.DefaultRequestHeaders.Authorization = header;
                    var response = await client.DeleteAsync($"/retail/terminals/{terminalId}/transactions/{requestId}");
                    if (response.IsSuccessStatusCode)
                    {
                        // The reply body is read as a TransactionStatus before returning, so a 2xx
                        // reply whose body cannot be read that way ends in GeneralException rather
                        // than success.
                        TransactionStatus terminal = await response.Content.ReadAsAsync<TransactionStatus>();
                        return;
                    }
                    throw GenerateHttpResponseException(response);
                }
            }
            catch (PaymentSenseException)
            {
                throw;
            }
            catch (Exception ex)
            {
                CardPaymentTracer.TraceInformation("Server.CancelTransaction(" + terminalId + ") - Exception: " + Exceptions.ToString(ex));
                throw new GeneralException("Server.CancelTransaction(" + terminalId + ") - Exception: " + ex.Message);
            }
        }

        /// <summary>
        /// Answers the terminal's signature check for a transaction by PUT of {"accepted":
        /// true|false}; only the status code of the reply is used.
        /// </summary>
        public async Task PutSignatureVerification(string terminalId, string requestId, bool signatureVerified)
        {
            try
            {
                using (var client = new HttpClient())
                {
                    client.BaseAddress = new Uri(HostAddress);
                    client.DefaultRequestHeaders.Accept.Clear();
                    client.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));
                    // Built before the client headers, but it is only serialized when
                    // PutAsJsonAsync runs.
                    var value = new SignatureVerificationBody
                    {
                        accepted = signatureVerified
                    };
                    var byteArray = Encoding.ASCII.GetBytes($"Pelviria:{APIKey}");
                    var header = new AuthenticationHeaderValue(
                           "Basic", Convert.ToBase64String(byteArray));
                    client.DefaultRequestHeaders.Authorization = header;
                    // Sent once with no retry helper, so an HttpRequestException here goes
                    // straight to the general catch.
                    var response = await client.PutAsJsonAsync(
                        $"/retail/terminals/{terminalId}/transactions/{requestId}/signature", value);
                    if (response.IsSuccessStatusCode)
                    {
                        return;
                    }
                    throw GenerateHttpResponseException(response);
                }
            }
            catch (PaymentSenseException)
            {
                throw;
            }
            catch (Exception ex)
            {
                CardPaymentTracer.TraceInformation("Server.PutSignatureVerification(" + terminalId + ") - Exception: " + Exceptions.ToString(ex));
                // Unlike the other methods, this message also carries the request id and the flag
                // sent, so a failed answer can be matched to its transaction.
                throw new GeneralException($"Server.PutSignatureVerification({terminalId}, {requestId}, {signatureVerified}) - Exception: {ex.Message}");
            }
        }

        /// <summary>
        /// Starts a sale on a terminal and returns the request id to poll with
        /// GetTransactionStatus. The currency is fixed to "GBP" whatever the terminal reports.
        /// </summary>
        public async Task<string> PostSale(string terminalId, decimal amount)
        {
            try
            {
                using (var client = new HttpClient())
                {
                    client.BaseAddress = new Uri(HostAddress);
                    client.DefaultRequestHeaders.Accept.Clear();
                    client.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));
                    // The decimal is scaled by 100 and cast, which drops anything past two places
                    // toward zero: 12.345 gives 1234.5, then 1234. Amounts above 21,474,836.47
                    // overflow the int cast, which throws for decimal, and end as
                    // GeneralException.
                    var body = new TransactionRequest
                    {
                        amount = ((int)(amount * 100)),
                        currency = "GBP",
                        transactionType = "SALE"
                    };
                    var byteArray = Encoding.ASCII.GetBytes($"Pelviria:{APIKey}");
                    var header = new AuthenticationHeaderValue(
                           "Basic", Convert.ToBase64String(byteArray));
                    client.DefaultRequestHeaders.Authorization = header;
                    // A single POST without retry; if a transport error hides whether the sale
                    // reached the terminal, the caller only sees GeneralException.
                    var response = await client.PostAsJsonAsync($"/retail/terminals/{terminalId}/transactions", body);
                    if (response.IsSuccessStatusCode)
                    {
                        TransactionsResponse transactionResponse = await response.Content.ReadAsAsync<TransactionsResponse>();
                        // Only the request id is kept; a reply without one yields null rather than
                        // an error.
                        return transactionResponse.RequestId;
                    }
                    throw GenerateHttpResponseException(response);
                }
            }
            catch (PaymentSenseException)
            {
                throw;
            }
            catch (Exception ex)
            {
                CardPaymentTracer.TraceInformation("Server.PostSale(" + terminalId + ") - Exception: " + Exceptions.ToString(ex));
                throw new GeneralException("Server.PostSale(" + terminalId + ") - Exception: " + ex.Message);
            }
        }

        /// <summary>
        /// Same as PostSale but with type "REFUND"; the amount is sent with its sign unchanged, so
        /// the refund type, not a negative value, marks it as money returned.
        /// </summary>
        public async Task<string> PostRefund(string terminalId, decimal amount)
        {
            try
            {
                using (var client = new HttpClient())
                {
                    client.BaseAddress = new Uri(HostAddress);
                    client.DefaultRequestHeaders.Accept.Clear();
                    client.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));
                    // Same scaling as PostSale: 5.50 becomes 550, 0.009 becomes 0.
                    var body = new TransactionRequest
                    {
                        amount = (int)(amount * 100),
                        currency = "GBP",
                        transactionType = "REFUND"
                    };
                    var byteArray = Encoding.ASCII.GetBytes($"Pelviria:{APIKey}");
                    var header = new AuthenticationHeaderValue(
                           "Basic", Convert.ToBase64String(byteArray));
                    client.DefaultRequestHeaders.Authorization = header;
                    var response = await client.PostAsJsonAsync($"/retail/terminals/{terminalId}/transactions", body);
                    if (response.IsSuccessStatusCode)
                    {
                        TransactionsResponse transactionResponse = await response.Content.ReadAsAsync<TransactionsResponse>();
                        return transactionResponse.RequestId;
                    }
                    throw GenerateHttpResponseException(response);
                }
            }
            catch (PaymentSenseException)
            {
                throw;
            }
            catch (Exception ex)
            {
                CardPaymentTracer.TraceInformation("Server.PostRefund(" + terminalId + ") - Exception: " + Exceptions.ToString(ex));
                throw new GeneralException("Server.PostRefund(" + terminalId + ") - Exception: " + ex.Message);
            }
        }

        /// <summary>
        /// Reads one terminal's details by id, with the GET retried through SafeGetAsync.
        /// </summary>
        public async Task<GetTerminalsResponse.Terminal> GetTerminal(string terminalId)
        {
            try
            {
                using (var client = new HttpClient())
                {

                    client.BaseAddress = new Uri(HostAddress);
                    client.DefaultRequestHeaders.Accept.Clear();
                    client.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));
                    var byteArray = Encoding.ASCII.GetBytes($"Pelviria:{APIKey}");
                    var header = new AuthenticationHeaderValue(
                           "Basic", Convert.ToBase64String(byteArray));
                    client.DefaultRequestHeaders.Authorization = header;
                    var response = await SafeGetAsync(client,$"/retail/terminals/{terminalId}");
                    if (response.IsSuccessStatusCode)
                    {
                        return await response.Content.ReadAsAsync<GetTerminalsResponse.Terminal>();
                    }
                    throw GenerateHttpResponseException(response);
                }
            }
            catch (PaymentSenseException)
            {
                throw;
            }
            catch (Exception ex)
            {
                CardPaymentTracer.TraceInformation("Server.GetTerminal(" + terminalId + ") - Exception: " + Exceptions.ToString(ex));
                throw new GeneralException("Server.GetTerminal(" + terminalId + ") - Exception: " + ex.Message);
            }
        }

        /// <summary>
        /// Lists every terminal known to the account and returns just their tpi values, in reply
        /// order; an empty list in the reply gives an empty result.
        /// </summary>
        public async Task<List<string>> GetTerminalIds()
        {
            try
            {
                using (var client = new HttpClient())
                {

                    client.BaseAddress = new Uri(HostAddress);
                    client.DefaultRequestHeaders.Accept.Clear();
                    client.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));
                    var byteArray = Encoding.ASCII.GetBytes($"Pelviria:{APIKey}");
                    var header = new AuthenticationHeaderValue(
                           "Basic", Convert.ToBase64String(byteArray));
                    client.DefaultRequestHeaders.Authorization = header;
                    var response = await SafeGetAsync(client,"/retail/terminals");
                    if (response.IsSuccessStatusCode)
                    {
                        // A reply without a Terminals list makes Select throw, which reaches the
                        // caller as GeneralException.
                        var result = response.Content.ReadAsAsync<GetTerminalsResponse>().Result;
                        return result.Terminals.Select(x => x.tpi).ToList();
                    }
                    throw GenerateHttpResponseException(response);
                }
            }
            catch (PaymentSenseException)
            {
                throw;
            }
            catch (Exception ex)
            {
                CardPaymentTracer.TraceInformation("Server.GetTerminalIds() - Exception: " + Exceptions.ToString(ex));
                throw new GeneralException("Server.GetTerminalIds() - Exception: " + ex.Message);
            }
        }

        /// <summary>
        /// Chooses an exception type from the status code and only builds it; callers throw it.
        /// Each carries just the reason phrase, not the reply body.
        /// </summary>
        private PaymentSenseException GenerateHttpResponseException(HttpResponseMessage response)
        {
            if (response.StatusCode == HttpStatusCode.InternalServerError)
            {
                return new ServerFault500Exception(response.ReasonPhrase);
            }
            else if (response.StatusCode == HttpStatusCode.Unauthorized)
            {
                return new NotAuthorised401Exception(response.ReasonPhrase);
            }
            else if (response.StatusCode == HttpStatusCode.NotFound)
            {
                return new ResourceNotFound404Exception(response.ReasonPhrase);
            }
            else if (response.StatusCode == HttpStatusCode.Conflict)
            {
                return new ConflictException(response.ReasonPhrase);
            }
            else
            {
                // Every other non-success code, such as 400, 403 or 503, lands here, so callers
                // cannot tell those apart by type.
                return new UnknownResponseException(response.ReasonPhrase);
            }
        }

        /// <summary>
        /// Report request body, serialized as {"reportType":"..."}; private because only
        /// PostReportRequest builds it.
        /// </summary>
        private class ReportRequestParameters
        {
            public string reportType { get; set; }
        }

        /// <summary>
        /// Asks a terminal to produce a report and returns the request id that GetReport needs. The
        /// post goes through the report retry helper, so transport failures are retried like GETs.
        /// </summary>
        public async Task<string> PostReportRequest(string terminalId, ReportTypes reportType)
        {
            try
            {
                using (var client = new HttpClient())
                {

                    client.BaseAddress = new Uri(HostAddress);
                    client.DefaultRequestHeaders.Accept.Clear();
                    client.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));
                    // Translates the enum to the service's report names; a ReportTypes value
                    // outside the four cases leaves this as an empty string, which is still
                    // posted.
                    var reportTypeString = String.Empty;
                    switch (reportType)
                    {
                        case ReportTypes.EndOfDay:
                            reportTypeString = "END_OF_DAY";
                            break;
                        case ReportTypes.Banking:
                            reportTypeString = "BANKING";
                            break;
                        case ReportTypes.ZReport:
                            reportTypeString = "Z_BALANCE";
                            break;
                        case ReportTypes.XReport:
                            reportTypeString = "X_BALANCE";
                            break;
                    }
                    var body = new ReportRequestParameters { reportType = reportTypeString };
                    var byteArray = Encoding.ASCII.GetBytes($"Pelviria:{APIKey}");
                    var header = new AuthenticationHeaderValue("Basic", Convert.ToBase64String(byteArray));
                    client.DefaultRequestHeaders.Authorization = header;
                    // The retry helper may send the same report request more than once if a
                    // transport error occurs after the request was already sent.
                    var response = await this.SafePostReportRequestParametersAsJsonAsync(client,
                                                                                             $"/retail/terminals/{terminalId}/reports",
                                                                                             body);
                    if (response.IsSuccessStatusCode)
                    {
                        TransactionsResponse transactionResponse = await response.Content.ReadAsAsync<TransactionsResponse>();
                        // The report reply reuses TransactionsResponse because only its RequestId
                        // is needed here.
                        return transactionResponse.RequestId;
                    }
                    throw GenerateHttpResponseException(response);
                }
            }
            catch (PaymentSenseException)
            {
                throw;
            }
            catch (Exception ex)
            {
                CardPaymentTracer.TraceInformation("Server.PostReportRequest(" + terminalId + ") - Exception: " + Exceptions.ToString(ex));
                throw new GeneralException("Server.PostReportRequest(" + terminalId + ") - Exception: " + ex.Message);
            }
        }

        /// <summary>
        /// Fetches a report started by PostReportRequest, using the request id it returned; the GET
        /// is retried through SafeGetAsync.
        /// </summary>
        public async Task<ReportResponse> GetReport(string terminalId, string requestId)
        {
            try
            {
                using (var client = new HttpClient())
                {

                    client.BaseAddress = new Uri(HostAddress);
                    client.DefaultRequestHeaders.Accept.Clear();
                    client.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));
                    var byteArray = Encoding.ASCII.GetBytes($"Pelviria:{APIKey}");
                    var header = new AuthenticationHeaderValue(
                           "Basic", Convert.ToBase64String(byteArray));
                    client.DefaultRequestHeaders.Authorization = header;
                    var response = await SafeGetAsync(client,$"/retail/terminals/{terminalId}/reports/{requestId}");
                    if (response.IsSuccessStatusCode)
                    {
                        return await response.Content.ReadAsAsync<ReportResponse>();
                    }
                    throw GenerateHttpResponseException(response);
                }
            }
            catch (PaymentSenseException)
            {
                throw;
            }
            catch (Exception ex)
            {
                CardPaymentTracer.TraceInformation("Server.GetReport(" + terminalId + ") - Exception: " + Exceptions.ToString(ex));
                throw new GeneralException("Server.GetReport(" + terminalId + ") - Exception: " + ex.Message);
            }
        }

        /// <summary>
        /// Retries a GET after transport errors: five guarded attempts, each followed by a
        /// one-second pause, then a sixth unguarded one. At worst that is six calls and about five
        /// seconds of waiting before the last error reaches the caller.
        /// </summary>
        private async Task<HttpResponseMessage> SafeGetAsync(HttpClient client, string requestUri)
        {
            // Only HttpRequestException is caught, so a timeout or cancellation leaves the loop at
            // once without waiting.
            for (var i = 0; i < 5; ++i)
            {
                try
                {
                    return await client.GetAsync(requestUri);
                }
                catch (HttpRequestException ex)
                {
                    CardPaymentTracer.TraceInformation($"SafeGetAsync - Attempt {i} - Exception: {Exceptions.ToString(ex)}");
                    await Task.Delay(TimeSpan.FromSeconds(1));
                }
            }
            // Outside the try, so an error here propagates and becomes GeneralException in the
            // calling method.
            return await client.GetAsync(requestUri);
        }

        /// <summary>
        /// Same five-plus-one retry pattern as SafeGetAsync, applied to posting a report request;
        /// each attempt serializes the body again.
        /// </summary>
        private async Task<HttpResponseMessage> SafePostReportRequestParametersAsJsonAsync(HttpClient client,
                                                                                                string requestUri,
                                                                                                ReportRequestParameters values)
        {
            for (var i = 0; i < 5; ++i)
            {
                try
                {
                    return await client.PostAsJsonAsync(requestUri, values);
                }
                catch (HttpRequestException ex)
                {
                    CardPaymentTracer.TraceInformation($"SafePostReportRequestParametersAsJsonAsync - Attempt {i} - Exception: {Exceptions.ToString(ex)}");
                    await Task.Delay(TimeSpan.FromSeconds(1));
                }
            }
            return await client.PostAsJsonAsync(requestUri, values);
        }

        /// <summary>
        /// Same retry pattern for posting a SignatureVerificationBody as JSON;
        /// PutSignatureVerification sends its body with PUT directly instead of through this
        /// helper.
        /// </summary>
        private async Task<HttpResponseMessage> SafePostSignatureVerificationBodyAsJsonAsync(HttpClient client,
                                                                                                string requestUri,
                                                                                                SignatureVerificationBody values)
        {
            for (var i = 0; i < 5; ++i)
            {
                try
                {
                    return await client.PostAsJsonAsync(requestUri, values);
                }
                catch (HttpRequestException ex)
                {
                    CardPaymentTracer.TraceInformation($"SafePostSignatureVerificationBodyAsJsonAsync - Attempt {i} - Exception: {Exceptions.ToString(ex)}");
                    await Task.Delay(TimeSpan.FromSeconds(1));
                }
            }
            return await client.PostAsJsonAsync(requestUri, values);
        }

        /// <summary>
        /// Same retry pattern for reading and deserializing a reply body; unlike the other helpers
        /// it is public. A second read depends on whether the content can be read again after the
        /// first attempt failed.
        /// </summary>
        public async Task<T> SafeReadAsAsync<T>(HttpResponseMessage response)
        {
            for (var i = 0; i < 5; ++i)
            {
                try
                {
                    return await response.Content.ReadAsAsync<T>();
                }
                catch (HttpRequestException ex)
                {
                    CardPaymentTracer.TraceInformation($"SafeReadAsAsync<T> - Attempt {i} - Exception: {Exceptions.ToString(ex)}");
                    await Task.Delay(TimeSpan.FromSeconds(1));
                }
            }
            return await response.Content.ReadAsAsync<T>();
        }
    }
}
