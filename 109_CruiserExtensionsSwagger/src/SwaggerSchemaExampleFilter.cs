/*
 * Sets the example of a property or field schema from the first SwaggerSchemaExampleAttribute on
 * that member, always as a string value.
 */
using Microsoft.OpenApi.Any;
using Microsoft.OpenApi.Models;
using Swashbuckle.AspNetCore.SwaggerGen;
using System.Linq;
using System.Reflection;

namespace Cruiser.Extensions.Swagger;

public class SwaggerSchemaExampleFilter : ISchemaFilter
{
    public void Apply(OpenApiSchema schema, SchemaFilterContext context)
    {
        // Without a member there are no attributes to read, so the schema is left unchanged.
        if (context.MemberInfo != null)
        {
            var schemaAttribute = context.MemberInfo.GetCustomAttributes<SwaggerSchemaExampleAttribute>().FirstOrDefault();
            if (schemaAttribute != null)
            {
                ApplySchemaAttribute(schema, schemaAttribute);
            }
        }
    }

    private void ApplySchemaAttribute(OpenApiSchema schema, SwaggerSchemaExampleAttribute schemaAttribute)
    {
        // A null or empty Example keeps any existing example.
        if (!string.IsNullOrEmpty(schemaAttribute.Example))
        {
            schema.Example = new OpenApiString(schemaAttribute.Example);
        }
    }
}
