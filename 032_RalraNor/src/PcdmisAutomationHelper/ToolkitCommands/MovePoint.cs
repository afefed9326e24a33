/*
 * Holds one motion point: a move type plus X, Y and Z coordinates. It can be copied and
 * round-tripped through JSON with Json.NET. FromJson deserializes into a temporary MovePoint and
 * then copies its four properties onto this instance, so feeding ToJson output back in restores
 * the same values.
 */
using Newtonsoft.Json;
using System;

namespace PcdmisAutomationHelper.ToolkitCommands
{
  [JsonObject(MemberSerialization.OptOut)]
  public class MovePoint : ICloneable
  {
    private MoveTypeEnum type;
    private double x;
    private double y;
    private double z;

    public MoveTypeEnum Type { get; set; }

    public double X { get; set; }

    public double Y { get; set; }

    public double Z { get; set; }

    public MovePoint()
    {
    }

    public MovePoint(string jsonString) => this.FromJson(jsonString);

    public MovePoint(MoveTypeEnum type) => this.Type = type;

    public MovePoint(MoveTypeEnum type, double x, double y, double z)
    {
      this.Type = type;
      this.X = x;
      this.Y = y;
      this.Z = z;
    }

    public void FromJson(string jsonString)
    {
      MovePoint movePoint = JsonConvert.DeserializeObject<MovePoint>(jsonString);
      this.Type = movePoint.Type;
      this.X = movePoint.X;
      this.Y = movePoint.Y;
      this.Z = movePoint.Z;
    }

    public string ToJson() => JsonConvert.SerializeObject((object) this);

    /// <summary>
    /// The four properties are value types, so the copy shares no state with the original.
    /// </summary>
    public object Clone() => (object) new MovePoint(this.Type, this.X, this.Y, this.Z);
  }
}
