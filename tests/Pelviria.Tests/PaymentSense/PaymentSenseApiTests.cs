/*
 * Tests the payment terminal REST client Server against FakeTerminalHost, an HttpListener on a
 * free loopback port. The host answers every request through a function the test supplies and
 * records the last method, path, body and Authorization header. Each test checks both what the
 * client sent and what it made of the reply, covering terminal listing, sales, signature
 * verification, Z reports, error statuses and notification text.
 */
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading.Tasks;
using Pelviria.PaymentSense.API;
using Xunit;
using PaymentExceptions = Pelviria.PaymentSense.Common.Exceptions;
using ReportTypes = Pelviria.PaymentSense.Common.Reports.ReportTypes;

namespace Pelviria.Tests.PaymentSense
{
    /// <summary>
    /// A terminal REST host on 127.0.0.1 that answers each request with the given status and body
    /// and keeps what it was sent.
    /// </summary>
    internal sealed class FakeTerminalHost : IDisposable
    {
        private readonly HttpListener _listener = new HttpListener();
        /// <summary>
        /// Gets the request and its body text, and returns the status and JSON body to send back.
        /// </summary>
        private readonly Func<HttpListenerRequest, string, (int status, string body)> _answer;

        public string BaseAddress { get; }
        /// <summary>
        /// The background loop writes these and tests read them after each awaited client call.
        /// Each request overwrites them, so only the last request is visible.
        /// </summary>
        public string LastMethod, LastPath, LastBody, LastAuthorization;

        public FakeTerminalHost(Func<HttpListenerRequest, string, (int, string)> answer)
        {
            _answer = answer;
            // Binding to port 0 makes the OS pick a free port. The probe is stopped at once so
            // that HttpListener can take that port.
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            var port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            BaseAddress = $"http://127.0.0.1:{port}/";
            _listener.Prefixes.Add(BaseAddress);
            _listener.Start();
            // Serving runs in the background and is not awaited, so the constructor returns as
            // soon as the listener has started.
            Task.Run(Serve);
        }

        private async Task Serve()
        {
            while (_listener.IsListening)
            {
                HttpListenerContext context;
                // Closing the listener in Dispose makes the pending GetContextAsync throw, which
                // ends the loop.
                try { context = await _listener.GetContextAsync(); }
                catch (Exception) { return; }
                // The whole body is read before replying, so both the answer function and LastBody
                // get it.
                string body;
                using (var reader = new StreamReader(context.Request.InputStream, Encoding.UTF8))
                    body = reader.ReadToEnd();
                LastMethod = context.Request.HttpMethod;
                LastPath = context.Request.Url.AbsolutePath;
                LastBody = body;
                LastAuthorization = context.Request.Headers["Authorization"];
                var (status, reply) = _answer(context.Request, body);
                // A null reply is sent as an empty body.
                var bytes = Encoding.UTF8.GetBytes(reply ?? "");
                context.Response.StatusCode = status;
                context.Response.ContentType = "application/json";
                context.Response.ContentLength64 = bytes.Length;
                context.Response.OutputStream.Write(bytes, 0, bytes.Length);
                // Close sends the response and finishes this request, so the client's await can
                // complete.
                context.Response.Close();
            }
        }

        public void Dispose() => _listener.Close();
    }

    public class PaymentSenseApiTests
    {
        [Fact]
        public async Task ListTerminalsReturnsEachTerminalId()
        {
            using (var host = new FakeTerminalHost((r, b) => (200, "{\"terminals\":[{\"tpi\":\"T1\",\"status\":\"AVAILABLE\"},{\"tpi\":\"T2\",\"status\":\"BUSY\"}]}")))
            {
                var ids = await new Server(host.BaseAddress, "key").GetTerminalIds();

                Assert.Equal(new[] { "T1", "T2" }, ids);
                Assert.Equal("/retail/terminals", host.LastPath);
                // The API key is sent as Basic credentials under the user name Pelviria.
                Assert.Equal("Basic " + Convert.ToBase64String(Encoding.ASCII.GetBytes("Pelviria:key")), host.LastAuthorization);
            }
        }

        [Fact]
        public async Task SalePostsAmountInPenceAndReturnsRequestId()
        {
            using (var host = new FakeTerminalHost((r, b) => (201, "{\"requestId\":\"R1\",\"location\":\"/x\"}")))
            {
                var requestId = await new Server(host.BaseAddress, "key").PostSale("T1", 12.34m);

                Assert.Equal("R1", requestId);
                Assert.Equal("POST", host.LastMethod);
                Assert.Equal("/retail/terminals/T1/transactions", host.LastPath);
                Assert.Contains("\"transactionType\":\"SALE\"", host.LastBody);
                // 12.34m is sent as the whole number 1234, the amount in pence.
                Assert.Contains("\"amount\":1234", host.LastBody);
                Assert.Contains("\"currency\":\"GBP\"", host.LastBody);
            }
        }

        [Fact]
        public async Task SignatureRejectionIsPutToTheTransaction()
        {
            using (var host = new FakeTerminalHost((r, b) => (200, "")))
            {
                await new Server(host.BaseAddress, "key").PutSignatureVerification("T1", "R1", false);

                Assert.Equal("PUT", host.LastMethod);
                Assert.Equal("/retail/terminals/T1/transactions/R1/signature", host.LastPath);
                // The reply is an empty 200. False is sent as accepted:false in a PUT to the
                // transaction's signature path.
                Assert.Contains("\"accepted\":false", host.LastBody);
            }
        }

        [Fact]
        public async Task ZReportIsRequestedAsZBalanceAndItsLinesAreRead()
        {
            // POST gets the request id and any other method gets the report, so one host serves
            // both steps.
            using (var host = new FakeTerminalHost((r, b) => r.HttpMethod == "POST"
                       ? (201, "{\"requestId\":\"Q1\"}")
                       : (200, "{\"reportLines\":[{\"value\":\"TOTAL 10.00\"}]}")))
            {
                var server = new Server(host.BaseAddress, "key");

                var requestId = await server.PostReportRequest("T1", ReportTypes.ZReport);
                // ZReport is sent under the API's name, Z_BALANCE.
                Assert.Contains("\"reportType\":\"Z_BALANCE\"", host.LastBody);

                // The id from the POST reply becomes part of the report path.
                var report = await server.GetReport("T1", requestId);
                Assert.Equal("/retail/terminals/T1/reports/Q1", host.LastPath);
                Assert.Equal("TOTAL 10.00", report.reportLines[0].value);
            }
        }

        [Theory]
        [InlineData(500, typeof(PaymentExceptions.ServerFault500Exception))]
        [InlineData(401, typeof(PaymentExceptions.NotAuthorised401Exception))]
        [InlineData(404, typeof(PaymentExceptions.ResourceNotFound404Exception))]
        [InlineData(409, typeof(PaymentExceptions.ConflictException))]
        [InlineData(400, typeof(PaymentExceptions.UnknownResponseException))]
        public async Task ErrorStatusBecomesItsPaymentException(int status, Type expected)
        {
            // Every status here comes with an empty body, so the exception type depends on the
            // status alone. 400 has no exception of its own and gives UnknownResponseException.
            using (var host = new FakeTerminalHost((r, b) => (status, "")))
            {
                var ex = await Assert.ThrowsAnyAsync<PaymentExceptions.PaymentSenseException>(
                    () => new Server(host.BaseAddress, "key").GetTransactionStatus("T1", "R1"));

                Assert.IsType(expected, ex);
            }
        }

        [Fact]
        public void NotificationsReadAsTillTextAndUnknownOnesPassThrough()
        {
            // No request is made here, so nothing needs to listen at this address.
            var server = new Server("http://127.0.0.1/", "key");

            Assert.Equal("Signature verification required...", server.VerboseNotification("SIGNATURE_VERIFICATION"));
            Assert.Equal("Transaction finished.", server.VerboseNotification("TRANSACTION_FINISHED"));
            // A code with no text of its own is returned unchanged.
            Assert.Equal("NEW_CODE", server.VerboseNotification("NEW_CODE"));
        }
    }
}
