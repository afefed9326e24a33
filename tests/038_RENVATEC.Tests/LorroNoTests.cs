/*
 * Runs the LorroNo client against an in-process DataServer on a random port from 20000 to 39999.
 * Each test writes the connection file with the server address and a binding name and then calls
 * Initialize. The tests check that measured parts and general parameters travel over both
 * bindings, that a server fault arrives as a LorroNoException with message and status, that a
 * missing file is rewritten with defaults, and that serialize writes a part as DataContract XML.
 */
using System;
using System.IO;
using System.Runtime.Serialization;
using RENVATEC;
using RENVATEC.DataServerService;
using RENVATECDataServer;
using Xunit;

namespace RENVATEC.Tests
{
    // The connection file lies beside the program (the application base, named as LorroNoConnection names it): the
    // tests here share it, one at a time.
    public class LorroNoTests : IDisposable
    {
        private readonly string config = AppDomain.CurrentDomain.BaseDirectory + "LorroNoConnection.config";
        /// <summary>
        /// xUnit builds the class again for each test, so every test starts its own server and
        /// Dispose stops it.
        /// </summary>
        private readonly DataServer server = new DataServer(new Random().Next(20000, 40000));

        public void Dispose()
        {
            server.Dispose();
            // Deleting the file after each test keeps one test's binding from reaching the next.
            File.Delete(config);
        }

        private LorroNo Connect(string binding)
        {
            File.WriteAllText(config,
                "<LorroNoConnection xmlns:i=\"http://www.w3.org/2001/XMLSchema-instance\">" +
                "<RemoteAddress>" + server.RemoteAddress + "</RemoteAddress><BindingConfiguration>" + binding + "</BindingConfiguration></LorroNoConnection>");
            var lorroNo = new LorroNo();
            // Initialize comes after the file is written, so the client gets this server's address
            // and the chosen binding.
            lorroNo.Initialize();
            return lorroNo;
        }

        [Theory]
        [InlineData("wsHttp")]
        [InlineData("basicHttp")]
        public void MeasuredData_TravelsBothBindings(string binding)
        {
            var lorroNo = Connect(binding);
            Assert.True(lorroNo.getServiceStatus());
            long id = lorroNo.addMeasuredData(new MEASURED_PART());
            // addMeasuredData returns the new part's ID, which getMeasuredData must hand back
            // unchanged.
            Assert.Equal(id, lorroNo.getMeasuredData(id).ID);
            lorroNo.addGeneralParameter(new GENERAL_PARAMETER { GENERAL_PARAMETER_NAME = "Unit", VALUE = "mm" });
            Assert.Equal("mm", lorroNo.getGeneralParameters()[0].VALUE);
        }

        [Fact]
        public void ServerFault_KeepsItsMessageAndStatus()
        {
            // No part with ID 999 was added, so the server raises a fault whose text and status
            // must survive the trip to the client.
            var e = Assert.Throws<LorroNoException>(() => Connect("wsHttp").getMeasuredData(999));
            Assert.Equal("No measured part 999.", e.Message);
            Assert.Equal("RuntimeError", e.Status);
        }

        [Fact]
        public void MissingConfig_IsWrittenWithDefaults()
        {
            File.Delete(config);
            // With no file present, Initialize writes one holding the default address and the
            // wsHttp binding, checked by reading it back.
            new LorroNo().Initialize();
            var written = File.ReadAllText(config);
            Assert.Contains("http://localhost/DataServerWCFService", written);
            Assert.Contains("wsHttp", written);
        }

        [Fact]
        public void Serialize_WritesThePartAsXml()
        {
            string file = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".xml");
            new LorroNo().serialize(file, new MEASURED_PART { ID = 42 });
            using (var stream = File.OpenRead(file))
                Assert.Equal(42, ((MEASURED_PART)new DataContractSerializer(typeof(MEASURED_PART)).ReadObject(stream)).ID);
            File.Delete(file);
        }
    }
}
