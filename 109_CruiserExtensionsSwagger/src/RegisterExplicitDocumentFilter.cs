/*
 * Forces a schema for T into the generated document even when no operation references it, skipping
 * generation when a schema keyed by T's simple type name already exists.
 */
using Swashbuckle.AspNetCore.SwaggerGen;
using Microsoft.OpenApi.Models;

namespace Cruiser.Extensions.Swagger
{
    public class RegisterExplicitDocumentFilter<T> : IDocumentFilter
    {
        public void Apply(OpenApiDocument openapiDoc, DocumentFilterContext context)
        {
            if (!context.SchemaRepository.Schemas.TryGetValue(typeof(T).Name, out _))
            {
                context.SchemaGenerator.GenerateSchema(typeof(T), context.SchemaRepository);
            }
        }
    }
}
