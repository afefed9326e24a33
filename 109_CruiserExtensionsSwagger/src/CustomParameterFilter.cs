/*
 * Adds named string examples to an OpenAPI parameter, taken from SwaggerParameterExampleAttribute
 * instances on the bound property or, failing that, on the action method parameter. Apply picks
 * which source to read, and AddExample writes one entry per attribute into the parameter's
 * Examples map, keyed by the attribute's Name.
 */
using Microsoft.OpenApi.Any;
using Microsoft.OpenApi.Models;
using Swashbuckle.AspNetCore.SwaggerGen;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;

namespace Cruiser.Extensions.Swagger
{
    public class CustomParameterFilter : IParameterFilter
    {
        public void Apply(OpenApiParameter parameter, ParameterFilterContext context)
        {
            IEnumerable<SwaggerParameterExampleAttribute>? attributes = null;
            // The property source wins, so attributes on a method parameter are ignored when the
            // parameter is bound from a model property.
            if (context.PropertyInfo != null)
            {
                attributes = context.PropertyInfo.GetCustomAttributes<SwaggerParameterExampleAttribute>();
            }
            else if (context.ParameterInfo != null)
            {
                attributes = context.ParameterInfo.GetCustomAttributes<SwaggerParameterExampleAttribute>();
            }

            if (attributes != null && attributes.Any())
            {
                AddExample(parameter, attributes);
            }
        }

        private void AddExample(OpenApiParameter parameter, IEnumerable<SwaggerParameterExampleAttribute> parameterAttributes)
        {
            foreach (var parameterAttribute in parameterAttributes)
            {
                var example = new OpenApiExample { Value = new OpenApiString(parameterAttribute.Value) };
                parameter.Examples.Add(parameterAttribute.Name, example);
            }
        }
    }
}
