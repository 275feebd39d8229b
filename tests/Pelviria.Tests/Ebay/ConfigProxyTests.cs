/*
 * Tests the eBay config client's HTTP calls by routing them through a small in-process proxy.
 * FakeConfigService listens on a free loopback port, points the http_proxy environment variable at
 * it and turns on IXTETOR.Config.Sandbox. It then answers each request from the test's callback
 * and logs the method, URL and Authorization header. Dispose stops the listener and restores both
 * settings. The tests belong to the Ebay collection, which is declared with parallelisation off,
 * because they change process-wide state.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading.Tasks;
using Pelviria.WebServices.Ebay.Config.Proxy;
using Xunit;
using EntityTypes = Pelviria.Ebay.Common.Config.EntityTypes;

namespace Pelviria.Tests.Ebay
{
    /// <summary>
    /// The eBay config service behind an HTTP proxy on 127.0.0.1: with IXTETOR.Config.Sandbox on, the
    /// client's requests for the sandbox host go to this proxy (http_proxy), which answers them and keeps
    /// what was asked. Both settings are put back on dispose.
    /// </summary>
    internal sealed class FakeConfigService : IDisposable
    {
        /// <summary>
        /// Port 0 lets the OS pick a free port, and the constructor reads back the real port to
        /// build the proxy address.
        /// </summary>
        private readonly TcpListener _listener = new TcpListener(IPAddress.Loopback, 0);
        private readonly Func<string, string, (int status, string body)> _answer;
        /// <summary>
        /// Both fields capture their values at construction, before the constructor changes them,
        /// so Dispose can restore what was there.
        /// </summary>
        private readonly string _oldProxy = global::System.Environment.GetEnvironmentVariable("http_proxy");
        private readonly bool _oldSandbox = global::IXTETOR.Config.Sandbox;

        /// <summary>
        /// The serving task fills this list and the test reads it. Adds are made under a lock on
        /// the list itself.
        /// </summary>
        public List<(string Method, string Url, string Authorization)> Requests = new List<(string, string, string)>();

        public FakeConfigService(Func<string, string, (int, string)> answer)
        {
            _answer = answer;
            _listener.Start();
            global::System.Environment.SetEnvironmentVariable("http_proxy", $"http://127.0.0.1:{((IPEndPoint)_listener.LocalEndpoint).Port}/");
            global::IXTETOR.Config.Sandbox = true;
            // Serving runs in the background. The listener is already started at this point, so a
            // connection made right after construction waits in the backlog and is not refused.
            Task.Run(Serve);
        }

        private async Task Serve()
        {
            while (true)
            {
                TcpClient client;
                // Stop in Dispose makes the pending accept throw, which is how this loop ends.
                try { client = await _listener.AcceptTcpClientAsync(); }
                catch (Exception) { return; }
                using (client)
                {
                    var stream = client.GetStream();
                    var reader = new StreamReader(stream, Encoding.ASCII);
                    // The request line is METHOD, URL, VERSION. Through a proxy the URL is
                    // absolute, which is why the tests compare whole service URLs.
                    var request = reader.ReadLine().Split(' ');
                    string line, authorization = null;
                    // Headers are read up to the blank line and the body is left unread.
                    // Substring(14) drops the 14-character "Authorization:" prefix.
                    while (!string.IsNullOrEmpty(line = reader.ReadLine()))
                        if (line.StartsWith("Authorization:", StringComparison.OrdinalIgnoreCase)) authorization = line.Substring(14).Trim();
                    lock (Requests) Requests.Add((request[0], request[1], authorization));
                    var (status, body) = _answer(request[0], request[1]);
                    var bytes = Encoding.UTF8.GetBytes(body ?? "");
                    // An exact Content-Length plus Connection: close let the client read the whole
                    // body and then see the socket close when the using block disposes the client.
                    var head = Encoding.ASCII.GetBytes($"HTTP/1.1 {status} X\r\nContent-Type: application/json\r\nContent-Length: {bytes.Length}\r\nConnection: close\r\n\r\n");
                    stream.Write(head, 0, head.Length);
                    stream.Write(bytes, 0, bytes.Length);
                }
            }
        }

        public void Dispose()
        {
            _listener.Stop();
            global::System.Environment.SetEnvironmentVariable("http_proxy", _oldProxy);
            global::IXTETOR.Config.Sandbox = _oldSandbox;
        }
    }

    [Collection("Ebay")]
    public class ConfigProxyTests
    {
        private const string Service = "http://test-ebay-config.example/api/Config/";

        [Fact]
        public async Task GetReturnsTheValueWithoutQuotesOrNullOnFailure()
        {
            // Only the API_TOKEN lookup succeeds. Any other mnemonic gets a 500, which Get must
            // turn into null.
            using (var service = new FakeConfigService((method, url) => url.Contains("API_TOKEN") ? (200, "\"abc\"") : (500, "")))
            {
                var config = new Config("user", "pass");

                Assert.Equal("abc", await config.Get("API_TOKEN"));
                Assert.Null(await config.Get("OTHER"));
                // Credentials are sent as Basic auth over the base64 of "user:pass", and the
                // mnemonic goes in the query string.
                Assert.Equal(("GET", Service + "Get?mnemonic=API_TOKEN", "Basic " + Convert.ToBase64String(Encoding.ASCII.GetBytes("user:pass"))), service.Requests[0]);
            }
        }

        [Fact]
        public async Task GetWithInheritedLevelSendsEveryIdAndReadsAMissingValueAsNullText()
        {
            using (var service = new FakeConfigService((method, url) => (200, "{\"Item1\":null,\"Item2\":1000}")))
            {
                // The null category id must go out as an empty categoryId parameter. A JSON null
                // in Item1 must come back as the text "null", and the numeric Item2 must map to
                // EntityTypes.Category.
                var result = await new Config("user", "pass").GetWithInheritedLevel("RETURN_DAYS", EntityTypes.Product, null, 5, 7);

                Assert.Equal(Tuple.Create("null", EntityTypes.Category), result);
                Assert.Equal(Service + "GetWithInheritedLevel?mnemonic=RETURN_DAYS&entityType=Product&categoryId=&subcategoryId=5&productId=7", service.Requests[0].Url);
            }
        }

        [Fact]
        public async Task SetEncodesTheValueAndSendsTheDefaultLevelAsGlobal()
        {
            // The fake succeeds only when entityId=0 is sent, so the Set for product 9 gets a 404
            // and must return false.
            using (var service = new FakeConfigService((method, url) => url.Contains("entityId=0") ? (200, "") : (404, "")))
            {
                var config = new Config("user", "pass");

                Assert.True(await config.Set("PAYMENT_INSTRUCTIONS", EntityTypes.Default, 0, "cash & card"));
                Assert.False(await config.Set("PAYMENT_INSTRUCTIONS", EntityTypes.Product, 9, "x"));
                // EntityTypes.Default goes on the wire as Global, and the value is form-encoded.
                // For example, "cash & card" becomes cash+%26+card.
                Assert.Equal(("POST", Service + "Set?mnemonic=PAYMENT_INSTRUCTIONS&entityType=Global&entityId=0&value=cash+%26+card"),
                             (service.Requests[0].Method, service.Requests[0].Url));
            }
        }
    }
}
