/*
 * Pins a base type to one concrete subtype. Anything declared as TBase is read by deserializing
 * the JSON as TDerived, and is written only when its runtime type is TDerived or derives from it.
 */
using System;
using System.Dynamic;
using System.IO;
using Newtonsoft.Json;

namespace Internal.Schema.V1009
{
    public class DerivedTypeConverter<TBase, TDerived> : JsonConverter<TBase> where TDerived : TBase
    {
        public override void WriteJson(JsonWriter writer, TBase? value, JsonSerializer serializer)
        {
            TDerived derived;

            if (value is TDerived)
            {
                derived = (TDerived)(object)value!;
            }
            else
            {
                // Any other runtime type, including a sibling subclass of TBase, is rejected here.
                throw new InvalidDataException("Expecting a " + typeof(TDerived).Name + ", but received a " + value!.GetType().Name);
            }
      
            serializer.Serialize(writer, derived!);    
        }

        public override TBase? ReadJson(JsonReader reader, Type objectType, TBase? existingValue, bool hasExistingValue, JsonSerializer serializer)
        {
            return (TBase)(object)serializer.Deserialize<TDerived>(reader)!;
        }
    }
}
