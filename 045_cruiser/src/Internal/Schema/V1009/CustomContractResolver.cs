/*
 * Extends the default resolver so that every object contract whose type name ends in "Ref" carries
 * RefConverter. Such types are then read and written as single strings wherever this resolver is
 * used.
 */
using Newtonsoft.Json.Serialization;
using System;

namespace Internal.Schema.V1009
{
    public class CustomContractResolver : DefaultContractResolver
    {
        protected override JsonObjectContract CreateObjectContract(Type objectType)
        {
            var contract = base.CreateObjectContract(objectType);
            if (RefConverter.CanConvertStatic(objectType))
            {
                contract.Converter = new RefConverter();
            }
            return contract;
        }
    
        protected override JsonArrayContract CreateArrayContract(Type objectType)
        {
            return base.CreateArrayContract(objectType);
        }
    }
}
