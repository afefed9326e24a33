using System;

namespace Cruiser.Extensions.Swagger;

/// <summary>
/// A named example of a parameter's value, shown in the API document by <see cref="CustomParameterFilter"/>;
/// a parameter may carry several. (Missing from the code base; written from its filter.)
/// </summary>
[AttributeUsage(AttributeTargets.Parameter | AttributeTargets.Property, AllowMultiple = true)]
public class SwaggerParameterExampleAttribute : Attribute
{
    public SwaggerParameterExampleAttribute(string name, string value)
    {
        Name = name;
        Value = value;
    }

    public string Name { get; set; }

    public string Value { get; set; }
}

/// <summary>
/// The example of a property's schema, set by <see cref="SwaggerSchemaExampleFilter"/>.
/// (Missing from the code base; written from its filter.)
/// </summary>
[AttributeUsage(AttributeTargets.Property | AttributeTargets.Field | AttributeTargets.Parameter)]
public class SwaggerSchemaExampleAttribute : Attribute
{
    public SwaggerSchemaExampleAttribute(string example)
    {
        Example = example;
    }

    public string Example { get; set; }
}
