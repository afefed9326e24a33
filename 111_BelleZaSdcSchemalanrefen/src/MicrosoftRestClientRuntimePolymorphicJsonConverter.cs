using System;
using System.Reflection;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace BelleZa.SdcSchema.lanrefen;

public abstract class MicrosoftRestClientRuntimePolymorphicJsonConverter : JsonConverter
{
    public string? Discriminator { get; protected set; }

    // this method will find any Type that inherits from BaseType 
    // that has a matching discriminator
    public static Type? GetDerivedType(Type baseType, string name)
    {
        // Unlike name, baseType must not be null; a null name simply matches nothing.
        if (baseType == null)
        {
            throw new ArgumentNullException(nameof(baseType));
        }
        // Only types in the base type's assembly and in exactly its namespace are searched; a
        // subclass in a child namespace is never found.
        var allDerivedTypes = baseType.GetTypeInfo()
            .Assembly.DefinedTypes.Where(t => t.Namespace == baseType.Namespace
                                           && baseType.GetTypeInfo().IsAssignableFrom(t));

        // search all Types in the base type's assembly looking for a 
        // match typename -  search using a name first approach first
        // and if present, an JSONObjectAttribute Id value
        foreach (var currtype in allDerivedTypes)
        {
            // assume the typename is the common name
            var typename = currtype.Name;
            // now, if there's a polymorphic attribute
            if (currtype.GetCustomAttributes<JsonObjectAttribute>().Any())
            {
                // The base type's own Id is read so that a subclass reusing it is still told apart
                // by its class name.
                var baseJsonAttribute = baseType.GetTypeInfo()
                    .GetCustomAttribute<JsonObjectAttribute>();
                var baseTypeId = baseJsonAttribute?.Id;
                var currtypeId = currtype.GetCustomAttribute<JsonObjectAttribute>()?.Id;
                // an empty id or one equal to the base type's id
                // falls back to the type name
                var discriminator = string.IsNullOrEmpty(currtypeId) ||
                                    currtypeId == baseTypeId ? currtype.Name : currtypeId;

                // and use the ID found in the attributes
                typename = discriminator;
            }
            // check this type and if it's a match and 
            // return that Type if there is a match
            if (typename != null && typename.Equals(name, StringComparison.OrdinalIgnoreCase))
            {
                // The first match in assembly enumeration order wins, so duplicate discriminators
                // resolve to whichever type comes first.
                return currtype.AsType();
            }
        }
        // Returns null, not an exception, when no type matches.
        return null;
    }
}
