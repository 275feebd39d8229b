/*
 * Checks the HMRC client pieces without a network. HmrcApiErrorHandler turns an error status and
 * body into an exception type. HmrcAuthorisationProcessor polls a relay for the sign-in answer and
 * only then exchanges the code for tokens. HmrcHeaders turns security data into fraud-prevention
 * header values. The relay and token service are hand-written fakes passed through the
 * constructor, and the polling test changes the static Config poll interval and puts it back in a
 * finally block.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Net;
using System.Threading;
using System.Threading.Tasks;
using System.Web;
using Pelviria.Environment;
using Pelviria.Hmrc;
using Pelviria.Hmrc.SecurityHeaders;
using Pelviria.Shared;
using Xunit;

namespace Pelviria.Tests.Hmrc
{
    public class HmrcApiErrorHandlerTests
    {
        /// <summary>
        /// Every call here is expected to throw. ThrowsAny accepts any Exception subtype, so each
        /// test can then narrow the result with Assert.IsType, which checks the exact type rather
        /// than a base class.
        /// </summary>
        private static Exception Handle(HttpStatusCode code, string body) =>
            Assert.ThrowsAny<Exception>(() => new HmrcApiErrorHandler().HandleError(code, body));

        [Fact]
        public void SingleHmrcErrorIsBadRequestOnlyFor400()
        {
            // A body with a single code and message is read as one HMRC error. Only status 400
            // turns it into HmrcBadRequestException with the parsed Errors.
            const string body = "{\"code\":\"INVALID_VRN\",\"message\":\"Invalid VRN\"}";

            var badRequest = Assert.IsType<HmrcBadRequestException>(Handle(HttpStatusCode.BadRequest, body));
            Assert.Equal("INVALID_VRN", badRequest.Errors.Code);

            // IsType is exact, so this also proves that the 403 result is a plain HmrcException
            // and not the bad-request subclass, and that it carries the status.
            var forbidden = Assert.IsType<HmrcException>(Handle(HttpStatusCode.Forbidden, body));
            Assert.Equal(HttpStatusCode.Forbidden, forbidden.HttpErrorCode);
        }

        [Fact]
        public void ErrorListKeepsEachFieldError()
        {
            // The top-level error wraps a list of field errors, and each keeps its JSON path, so
            // the caller can tell which return field was rejected.
            const string body = "{\"code\":\"INVALID_REQUEST\",\"message\":\"Invalid request\"," +
                                "\"errors\":[{\"code\":\"INVALID_MONETARY_AMOUNT\",\"message\":\"bad\",\"path\":\"/vatDueSales\"}]}";

            var ex = Assert.IsType<HmrcBadRequestException>(Handle(HttpStatusCode.BadRequest, body));

            Assert.Equal("/vatDueSales", ex.Errors.Errors[0].Path);
        }

        /// <summary>
        /// Bodies that are not HMRC error JSON fall back to System.Web's HttpException. An OAuth
        /// error pair is joined as "error - description", and an unparsed body, even an empty one,
        /// becomes the message as given.
        /// </summary>
        [Theory]
        [InlineData("{\"error\":\"invalid_grant\",\"error_description\":\"expired\"}", "invalid_grant - expired")]
        [InlineData("not json", "not json")]
        [InlineData("", "")]
        public void OAuthAndUnknownBodiesBecomeHttpExceptionWithTheStatus(string body, string message)
        {
            var ex = Assert.IsType<HttpException>(Handle(HttpStatusCode.Unauthorized, body));

            // GetHttpCode gives the numeric status, which is 401 for Unauthorized.
            Assert.Equal(401, ex.GetHttpCode());
            Assert.Equal(message, ex.Message);
        }
    }

    public class HmrcAuthorisationProcessorTests
    {
        /// <summary>
        /// Each poll dequeues the next scripted answer. Once the queue is empty it returns null,
        /// the same as a poll that has not been answered yet.
        /// </summary>
        private class Relay : IPelviriaCloudApiHmrcProxy
        {
            public Queue<HmrcAuthorisationResponse> Answers = new Queue<HmrcAuthorisationResponse>();
            public Task<HmrcAuthorisationResponse> GetHmrcResponseAsync(string state, CancellationToken cancellationToken) =>
                Task.FromResult(Answers.Count > 0 ? Answers.Dequeue() : null);
        }

        /// <summary>
        /// Records the code it is asked to exchange, so a test can prove whether an exchange
        /// happened. Refreshing is not expected in these tests and throws.
        /// </summary>
        private class Tokens : IHmrcTokens
        {
            public string ExchangedCode;
            public Task<HmrcAuthorisationTokens> GetHmrcTokens(string authCode, CancellationToken cancellationToken)
            {
                ExchangedCode = authCode;
                return Task.FromResult(new HmrcAuthorisationTokens { AccessToken = "A", RefreshToken = "R" });
            }
            public Task<HmrcAuthorisationTokens> RefreshHmrcTokens(string refreshToken, CancellationToken cancellationToken) =>
                throw new NotSupportedException();
        }

        [Fact]
        public async Task RelayIsPolledUntilItAnswersThenTheCodeIsExchanged()
        {
            var relay = new Relay();
            // The first poll sees no answer, which forces at least one wait and retry before the
            // second poll returns the code.
            relay.Answers.Enqueue(null);
            relay.Answers.Enqueue(new HmrcAuthorisationResponse { AuthorisationCode = "CODE" });
            var tokens = new Tokens();
            var interval = Config.PelviriaProxyResponsePollIntervalMilliseconds;
            // The interval is a static setting. 1 ms keeps the retry fast, and the finally
            // restores the old value even when an assertion fails, so later tests see their usual
            // interval.
            Config.PelviriaProxyResponsePollIntervalMilliseconds = 1;
            try
            {
                var result = await new HmrcAuthorisationProcessor(relay, tokens).GetHmrcAccessTokensAsync("state", CancellationToken.None);

                Assert.Equal("CODE", tokens.ExchangedCode);
                // R comes only from the fake exchange, so it proves the exchanged tokens are what
                // the processor returns.
                Assert.Equal("R", result.RefreshToken);
            }
            finally
            {
                Config.PelviriaProxyResponsePollIntervalMilliseconds = interval;
            }
        }

        [Fact]
        public async Task DeclinedSignInReturnsTheErrorWithoutExchange()
        {
            var relay = new Relay();
            // An answer with Error set stands for a declined sign-in. The processor joins error
            // and description with a space and never calls the exchange, which is why
            // ExchangedCode stays null.
            relay.Answers.Enqueue(new HmrcAuthorisationResponse { Error = "access_denied", ErrorDescription = "declined" });
            var tokens = new Tokens();

            var result = await new HmrcAuthorisationProcessor(relay, tokens).GetHmrcAccessTokensAsync("state", CancellationToken.None);

            Assert.Equal("access_denied declined", result.Error);
            Assert.Null(tokens.ExchangedCode);
        }
    }

    public class HmrcHeadersTests
    {
        [Fact]
        public void FraudPreventionHeadersAreBuiltFromTheSecurityData()
        {
            // Two screens and two local addresses test how list values are joined, and values
            // containing spaces test the encoding.
            var data = new HmrcSecurityData
            {
                Screens = new List<IScreen>
                {
                    new Screen { Width = 1920, Height = 1080, ColourDepth = 24, ScreenScalingFactor = 1 },
                    new Screen { Width = 1280, Height = 1024, ColourDepth = 16, ScreenScalingFactor = 1.25m }
                },
                LocalIpAddresses = new List<IPAddress> { IPAddress.Parse("10.0.0.1"), IPAddress.Parse("192.168.1.2") },
                ClientWindowSize = new Size(800, 600),
                UserAgent = new UserAgent { OsVersion = "10.0", DeviceManufacturer = "Acme Ltd", DeviceModel = "X1" },
                ClientDeviceId = "device 1",
                ClientLicenseHash = "abc"
            };

            var headers = new HmrcHeaders().GetHeaders(data);

            // This is the connection method reported for a desktop app that talks straight to
            // HMRC.
            Assert.Equal("DESKTOP_APP_DIRECT", headers["Gov-Client-Connection-Method"]);
            // Values are percent-encoded, with %20 for a space rather than "+".
            Assert.Equal("device%201", headers["Gov-Client-Device-ID"]);
            Assert.Equal("10.0.0.1,192.168.1.2", headers["Gov-Client-Local-IPs"]);
            // Each screen becomes key=value pairs joined by "&", and the screens are joined by
            // ",". The decimal scaling factors are written as 1 and 1.25.
            Assert.Equal("width=1920&height=1080&colour-depth=24&scaling-factor=1,width=1280&height=1024&colour-depth=16&scaling-factor=1.25",
                         headers["Gov-Client-Screens"]);
            Assert.Equal("width=800&height=600", headers["Gov-Client-Window-Size"]);
            // os-family is Windows even though the data gave only the version.
            Assert.Equal("os-family=Windows&os-version=10.0&device-manufacturer=Acme%20Ltd&device-model=X1", headers["Gov-Client-User-Agent"]);
            // License IDs are written as product name=hash, with the name encoded.
            Assert.Equal("Pelviria%20Pro=abc", headers["Gov-Vendor-License-IDs"]);
            // No test scenario was set, so the header is present but empty.
            Assert.Equal(string.Empty, headers["Gov-Test-Scenario"]);
            // The timezone depends on the machine running the test, so only its UTC±hh:mm form is
            // checked.
            Assert.Matches(@"^UTC[+-]\d\d:\d\d$", headers["Gov-Client-Timezone"]);
        }
    }
}
