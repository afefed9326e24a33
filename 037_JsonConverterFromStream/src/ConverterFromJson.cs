/*
 * Turns JSON text into schema objects, string dictionaries or a type-name string, with each static
 * method working on its own and sharing no state. Parse failures become null or an empty string,
 * and only the two schema methods can rethrow them when asked.
 */
using System.Collections.Generic;
using System.Linq;
using BelleZa.SdcSchema.lanrefen;
using Oreo.Schema.V1012.Extensions.MetIL;
using BelleZa.SdcSchema.lanrefen.metr.analysis.v1_0_0;
using Newtonsoft.Json.Linq;

namespace JsonConverterFromStream
{
    /// <summary>
    /// This package is used to convert data receive from sever into Oreo Schema class.
    /// </summary>
    public class ProbePair
    {
        public ProbePair()
        {

        }
        public string Key
        {
            get;
            set;
        }
        public string Value
        {
            get;
            set;
        }
    }
    public static class ConverterFromJson
    {
        public static SdcMetILRoutineEx ConvertToMetilObject(string metilStream, bool throwIfFails = false)
        {
            try
            {
                return JsonConvert.DeserializeObject<SdcMetILRoutineEx>(metilStream);
            }
            catch (System.Exception)
            {
                // A bare throw rethrows the original exception with its stack trace, so callers
                // see the real parse error.
                if (throwIfFails)
                    throw;
                return null;
            }
        }
        public static SdcAnalysisDocument ConvertToAnalysisDocumentObject(string analysisStream, bool throwIfFails = false)
        {
            try
            {
                return JsonConvert.DeserializeObject<SdcAnalysisDocument>(analysisStream);
            }
            catch (System.Exception)
            {
                if (throwIfFails)
                    throw;
                return null;
            }
        }
        public static Dictionary<string, string> ConvertToProbeList(string probeListStream)
        {
            try
            {
                // Expects an array of Key/Value objects. A repeated key, such as two entries with
                // Key "a", makes ToDictionary throw, and the caller gets null. JSON "null" also
                // gives a null list, which makes ToDictionary throw and so returns null.
                return JsonConvert.DeserializeObject<List<KeyValuePair<string, string>>>(probeListStream)
                    .ToDictionary(x => x.Key, x => x.Value);
            }
            catch (System.Exception)
            {
                return null;
            }
        } 

        public static Dictionary<string, string> ConvertToMachineList(string machineListStream)
        {
            try
            {
                // Expects a JSON object whose properties become entries, so {"m1":"x"} maps "m1"
                // to "x".
                return JsonConvert.DeserializeObject<Dictionary<string, string>>(machineListStream);
            }
            catch (System.Exception)
            {
                return null;
            }
        }

        public static string parseTraceLog(string stream)
        {
            try
            {
                var result = JsonConvert.DeserializeObject<JObject>(stream);
                // A missing or non-object "Data" value becomes null through the as cast, and the
                // method returns "".
                var data = result?.GetValue("Data") as JObject;
                if (data != null)
                {
                    // "discriminator" wins over "$type", so {"Data":{"$type":"T"}} yields "T" only
                    // when no discriminator exists.
                    if (data.ContainsKey("discriminator"))
                    {
                        return data.GetValue("discriminator").ToString();
                    }
                    else if (data.ContainsKey("$type"))
                    {
                        return data.GetValue("$type").ToString();
                    }
                }
            }
            catch (System.Exception)
            {
                // Malformed JSON and a missing tag both produce "", so callers cannot tell them
                // apart.
                return "";
            }

            return "";
        }
    }
}
