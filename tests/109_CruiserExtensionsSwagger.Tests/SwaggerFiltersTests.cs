/*
 * Starts an ASP.NET Core test-server host with one controller and Swagger generation that
 * registers a parameter filter, a schema filter and a document filter. One test reads the
 * generated "v1" document; the other sends requests through the in-memory client. StartHost builds
 * and starts a new host for each test, and the using declaration disposes it.
 */
using System.ComponentModel.DataAnnotations;
using System.Net;
using System.Net.Http;
using System.Threading.Tasks;
using Cruiser.Extensions.Swagger;
using Microsoft.AspNetCore.Builder;
using Microsoft.AspNetCore.Hosting;
using Microsoft.AspNetCore.Mvc;
using Microsoft.AspNetCore.TestHost;
using Microsoft.Extensions.DependencyInjection;
using Microsoft.Extensions.Hosting;
using Microsoft.OpenApi.Any;
using Microsoft.OpenApi.Models;
using Swashbuckle.AspNetCore.Swagger;
using Xunit;

namespace Cruiser.Extensions.Swagger.Tests
{
    public class Machine
    {
        /// <summary>
        /// The schema filter copies this value to the example of the "serial" property; Swagger
        /// uses camel case for property names.
        /// </summary>
        [SwaggerSchemaExample("B5-0042")]
        public string Serial { get; set; } = "";
    }

    public class Probe
    {
        public double Diameter { get; set; }
    }

    [Route("machines")]
    [ValidateParametersV2]
    public class MachinesController : Controller
    {
        [HttpGet("{id}")]
        [ProducesResponseType(typeof(Machine), 200)]
        public IActionResult Get([SwaggerParameterExample("short", "7")] [SwaggerParameterExample("long", "1234567")] [StringLength(5)] string id)
        {
            // On invalid input the response is a 400 whose body holds the ModelState errors keyed
            // by the parameter name "id".
            return ModelState.IsValid ? Ok(new Machine { Serial = id }) : BadRequest(ModelState);
        }
    }

    public class SwaggerFiltersTests
    {
        private static async Task<IHost> StartHost()
        {
            var host = new HostBuilder().ConfigureWebHost(web => web.UseTestServer()
                .ConfigureServices(s =>
                {
                    // Without AddApplicationPart the controllers in the test assembly would not be
                    // discovered.
                    s.AddControllers().AddApplicationPart(typeof(MachinesController).Assembly);
                    s.AddSwaggerGen(o =>
                    {
                        o.SwaggerDoc("v1", new OpenApiInfo { Title = "machines", Version = "v1" });
                        o.ParameterFilter<CustomParameterFilter>();
                        o.SchemaFilter<SwaggerSchemaExampleFilter>();
                        // No action uses Probe, so this document filter is the only reason its
                        // schema appears under Components.
                        o.DocumentFilter<RegisterExplicitDocumentFilter<Probe>>();
                    });
                })
                .Configure(app => { app.UseRouting(); app.UseEndpoints(e => e.MapControllers()); })).Build();
            await host.StartAsync();
            return host;
        }

        [Fact]
        public async Task Document_HasParameterExamples_SchemaExample_AndRegisteredSchema()
        {
            using var host = await StartHost();
            // The name "v1" must match the name given to SwaggerDoc.
            var doc = host.Services.GetRequiredService<ISwaggerProvider>().GetSwagger("v1");

            // id is the action's only parameter, so it is at index 0.
            var id = doc.Paths["/machines/{id}"].Operations[OperationType.Get].Parameters[0];
            Assert.Equal("7", ((OpenApiString)id.Examples["short"].Value).Value);
            Assert.Equal("1234567", ((OpenApiString)id.Examples["long"].Value).Value);
            Assert.Equal("B5-0042", ((OpenApiString)doc.Components.Schemas["Machine"].Properties["serial"].Example).Value);
            Assert.True(doc.Components.Schemas.ContainsKey("Probe"));
        }

        [Fact]
        public async Task ValidateParameters_AddsModelErrorForFailingAttribute()
        {
            using var host = await StartHost();
            var client = host.GetTestClient();

            Assert.Equal(HttpStatusCode.OK, (await client.GetAsync("/machines/B5")).StatusCode);
            var bad = await client.GetAsync("/machines/B5-0042");
            Assert.Equal(HttpStatusCode.BadRequest, bad.StatusCode);
            Assert.Contains("id", await bad.Content.ReadAsStringAsync());
        }
    }
}
