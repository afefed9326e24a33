/*
 * Runs TorvoBex against an in-process StatisticsService on a random local port, seeded with two
 * parts, their characteristics, graphics and languages. The constructor writes a connection file
 * naming the service and initialises TorvoBex from it. Each test then calls the client and checks
 * the returned data, the service's stored values or its call log. Dispose stops the service and
 * removes the temp folder.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using QdasWebService;
using WELDETRO;
using Xunit;

namespace WELDETRO.Tests
{
    public class TorvoBexTests : IDisposable
    {
        private readonly StatisticsService service;
        private readonly string dir = Path.Combine(Path.GetTempPath(), "torvobex-" + Guid.NewGuid().ToString("N"));
        private readonly TorvoBex torvoBex = new TorvoBex();
        private readonly QDASConnectionParameters login = new QDASConnectionParameters { moduleID = 1, languageID = 0, username = "qs", password = "stat" };

        public TorvoBexTests()
        {
            // Next excludes its upper bound, so the port falls between 20000 and 39999.
            int port = new Random().Next(20000, 40000);
            service = new StatisticsService(port);
            // The login used throughout, qs with password stat, must match this entry, and any
            // other password is refused, as the last test shows.
            service.Users["qs"] = "stat";
            var bracket = new Part { Id = 7, Name = "Bracket", Description = "Bracket 12-A" };
            bracket.Characteristics.Add(new Characteristic { Id = 1, Name = "CIR1.D", Values = { 10.01, 10.02, 9.98 } });
            bracket.Characteristics.Add(new Characteristic { Id = 2, Name = "PLN1.FLAT" });
            service.Parts.Add(bracket);
            service.Parts.Add(new Part { Id = 8, Name = "Cover", Description = "Cover 3" });
            service.Graphics.Add((100, "Value chart"));
            service.Graphics.Add((200, "Histogram"));
            service.Languages.Add((0, "English", "en"));
            service.Languages.Add((1, "Deutsch", "de"));

            Directory.CreateDirectory(dir);
            // The connection file beside the program names the service; Initialize reads it and probes the service.
            string config = Path.Combine(dir, "QDASConnection.xml");
            Assert.True(torvoBex.setConnectionPath(config, "http://127.0.0.1:" + port));
            Assert.True(torvoBex.Initialize(config));
        }

        public void Dispose()
        {
            service.Dispose();
            Directory.Delete(dir, true);
        }

        [Fact]
        public void ListsProductsCharacteristicsReportTypesAndLanguages()
        {
            Assert.Equal(new[] { "Bracket", "Cover" }, torvoBex.getProducts(login).Select(p => p.name));
            // Names resolve to the ids seeded in the constructor: Bracket is 7, and PLN1.FLAT is 2
            // under it.
            int bracket = torvoBex.getProductID(login, "Bracket");
            Assert.Equal(7, bracket);
            Assert.Equal(new[] { "CIR1.D", "PLN1.FLAT" }, torvoBex.getCharacteristics(login, bracket).Select(c => c.name));
            Assert.Equal(2, torvoBex.getCharacteristicID(login, bracket, "PLN1.FLAT"));
            Assert.Equal(new[] { 100, 200 }, torvoBex.getReportTypes(login).Select(r => r.id));
            Assert.Equal(new[] { "en", "de" }, torvoBex.getLanguages(login).Select(l => l.shortName));
        }

        [Fact]
        public void GetReport_AddsTheMeasuredValue_ReturnsAndSavesTheImage()
        {
            string saved = Path.Combine(dir, "report.png");
            // The part is chosen by its description "Bracket 12-A", not by its name.
            var image = torvoBex.getReport(new TorvoBexParameters
            {
                moduleID = 1, username = "qs", password = "stat", partName = "Bracket 12-A", characteristicName = "CIR1.D",
                chartID = 100, numResults = 25, width = 320, height = 200,
                hasMeasuredData = true, measureData = 10.03, saveReport = true, savePath = saved, type = 2
            });

            // Because hasMeasuredData is true, 10.03 is appended to the values of CIR1.D in the
            // service.
            Assert.Equal(10.03, service.Parts[0].Characteristics[0].Values.Last());
            using (var fromService = new Bitmap(new MemoryStream(image)))
            using (var file = new Bitmap(saved))
            {
                // Both the returned bytes and the saved file decode as 320×200 images, the width
                // and height requested.
                Assert.Equal(new Size(320, 200), fromService.Size);
                Assert.Equal(new Size(320, 200), file.Size);
            }
            // The last call the service records is WebDisconnect, so the session ends with a
            // disconnect.
            Assert.Equal("WebDisconnect", service.Calls.Last());
        }

        [Fact]
        public void RefusedLogin_IsATorvoBexException()
        {
            // moduleID and languageID keep their defaults here, and the refusal comes from the
            // password not matching the service's Users entry.
            var e = Assert.Throws<TorvoBexException>(() => torvoBex.getProducts(new QDASConnectionParameters { username = "qs", password = "wrong" }));
            Assert.Contains("Unable to connect", e.Message);
        }
    }
}
