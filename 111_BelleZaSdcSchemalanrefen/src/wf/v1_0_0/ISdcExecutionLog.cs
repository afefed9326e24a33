/*
 * A log record holding a creation time, a type, a level name, a message, and the file, function
 * and line number it names.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.v1_0_0; 

namespace BelleZa.SdcSchema.lanrefen.wf.v1_0_0
{
  [JsonObject]
  public interface ISdcExecutionLog : ISdcSerializable
  {
    /// <summary>
    /// Every key in this record is Required.Always, so a record that lacks any of the seven, or
    /// holds null for one, fails deserialization.
    /// </summary>
    [JsonProperty("created", Required = Required.Always)]
    ISdcDateTime Created { get; set; }
    [JsonProperty("type", Required = Required.Always)]
    string Type { get; set; }
    [JsonProperty("levelname", Required = Required.Always)]
    string Levelname { get; set; }
    [JsonProperty("message", Required = Required.Always)]
    string Message { get; set; }
    [JsonProperty("filename", Required = Required.Always)]
    string Filename { get; set; }
    [JsonProperty("funcName", Required = Required.Always)]
    string FuncName { get; set; }
    /// <summary>
    /// Must be a JSON integer that fits in an int. A missing value does not default to 0.
    /// </summary>
    [JsonProperty("lineno", Required = Required.Always)]
    int Lineno { get; set; }
  }
}
