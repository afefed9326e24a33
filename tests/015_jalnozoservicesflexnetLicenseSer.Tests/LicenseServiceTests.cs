/*
 * Tests a SOAP client against a local server that refuses every request. Each test builds a client
 * with Basic credentials and calls an operation in one of three ways: synchronously, through the
 * event-based async pattern, or through Begin/End. It then checks both the SoapException the
 * client raises and the request the server recorded.
 */
using System;
using System.Net;
using System.Text;
using System.Threading;
using System.Web.Services.Protocols;
using jalnozo.services.flexnet.LicenseService;
using LicenseServer;
using Xunit;

namespace LicenseService.Tests
{
    // The licence-server stand-in refuses every request: each form of call reaches it and comes back refused.
    public class LicenseServiceTests : IDisposable
    {
        /// <summary>
        /// xUnit creates a new instance per test, so each test gets its own server on a port drawn
        /// from 20000 to 39999 (Next excludes its upper bound). Dispose stops that server again.
        /// </summary>
        private readonly RefusingLicenseServer server = new RefusingLicenseServer(new Random().Next(20000, 40000));

        public void Dispose() => server.Dispose();

        private jalnozo.services.flexnet.LicenseService.LicenseService Client()
        {
            // The second argument is the timeout in milliseconds;
            // RequestTimeout_IsAtLeastOneSecond shows 5000 kept as given.
            var client = new jalnozo.services.flexnet.LicenseService.LicenseService(server.Url, 5000);
            client.PreAuthenticate = true;
            client.Credentials = new NetworkCredential("operator", "secret");
            return client;
        }

        [Fact]
        public void SyncCall_IsRefused_AndCarriesBasicCredentials()
        {
            var e = Assert.Throws<SoapException>(() => Client().getFulfillmentCount(new getFulfillmentCountRequestType()));
            Assert.Contains(RefusingLicenseServer.RefusalText, e.Message);
            Assert.Equal("getFulfillmentCountRequest", server.Requests[0].Operation);
            // The expected header is "Basic " followed by the Base64 of the UTF-8 bytes of
            // "operator:secret", the credentials set in Client.
            Assert.Equal("Basic " + Convert.ToBase64String(Encoding.UTF8.GetBytes("operator:secret")), server.Requests[0].Authorization);
        }

        [Fact]
        public void AsyncAndBeginEndCalls_AreRefused()
        {
            var client = Client();
            var done = new ManualResetEventSlim();
            Exception error = null;
            // The async form reports the refusal through e.Error in the Completed handler instead
            // of throwing, and the test waits up to 20 seconds for it.
            client.renewFulfillmentCompleted += (s, e) => { error = e.Error; done.Set(); };
            client.renewFulfillmentAsync(new advancedFulfillmentLCRequestType());
            Assert.True(done.Wait(TimeSpan.FromSeconds(20)));
            Assert.IsType<SoapException>(error);

            var result = client.BegintransferHost(new transferHostRequestType(), null, null);
            // With Begin/End, the exception surfaces only when EndtransferHost is called.
            Assert.Throws<SoapException>(() => client.EndtransferHost(result));
            Assert.Equal(new[] { "renewFulfillmentRequest", "transferHostRequest" }, new[] { server.Requests[0].Operation, server.Requests[1].Operation });
        }

        [Fact]
        public void RequestTimeout_IsAtLeastOneSecond()
        {
            // A 10 ms timeout reads back as 1000, so values below one second are raised to one
            // second.
            Assert.Equal(1000, new jalnozo.services.flexnet.LicenseService.LicenseService(server.Url, 10).RequestTimeout);
            Assert.Equal(5000, Client().RequestTimeout);
        }
    }
}
