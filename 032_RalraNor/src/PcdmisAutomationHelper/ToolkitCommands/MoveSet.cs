/*
 * Represents a PC-DMIS toolkit command that stores its list of move points as one JSON string
 * under the toolkit data key "MoveList". fromPcdmisCommand reads that string and replaces MoveList
 * with the deserialized points. toPcdmisCommand writes the ID and serializes the list back under
 * the same key. CreateCommand adds the command by its creation GUID and then fills it. Clone
 * deep-copies each point, and CompareTo returns 0 only for equal point sequences.
 */
using Newtonsoft.Json;
using PCDLRN;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;

namespace PcdmisAutomationHelper.ToolkitCommands
{
  public class MoveSet : Element
  {
    public List<MovePoint> MoveList { get; set; }

    public MoveSet() => this.MoveList = new List<MovePoint>();

    public override bool fromPcdmisCommand(Command cmd)
    {
      string msg = (string) cmd.GetToolkitData("MoveList");
      this.ID = cmd.ID;
      // The list is cleared first, so repeated reads replace the points rather than append to
      // them.
      this.MoveList.Clear();
      this.MoveList.AddRange((IEnumerable<MovePoint>) JsonConvert.DeserializeObject<List<MovePoint>>(msg));
      return true;
    }

    public override bool toPcdmisCommand(ref Command cmd)
    {
      cmd.ID = this.ID;
      return (bool) cmd.PutToolkitData((object) JsonConvert.SerializeObject((object) this.MoveList), "MoveList");
    }

    public override Command CreateCommand(PartProgram partProgram)
    {
      Command cmd = partProgram.Commands.AddByCreationGuid("c89c7619-a2b4-4e25-af6f-2f0d2d226427", true);
      if (cmd != null)
        this.toPcdmisCommand(ref cmd);
      return cmd;
    }

    /// <summary>
    /// Each point is cloned, so editing the copy's points leaves this set untouched; the ID is not
    /// carried over.
    /// </summary>
    public override object Clone()
    {
      MoveSet moveSet = new MoveSet();
      foreach (MovePoint movePoint in this.MoveList)
        moveSet.MoveList.Add((MovePoint) movePoint.Clone());
      return (object) moveSet;
    }

    /// <summary>
    /// This is an equality test returning 0 or -1, never 1. Order matters, coordinates must match
    /// exactly with no tolerance, and ID is ignored.
    /// </summary>
    public override int CompareTo(object obj)
    {
      if (!(obj is MoveSet))
        return -1;
      MoveSet moveSet = (MoveSet) obj;
      if (this.MoveList.Count != moveSet.MoveList.Count)
        return -1;
      for (int index = 0; index < this.MoveList.Count; ++index)
      {
        MovePoint move = this.MoveList[index];
        MovePoint movePoint = moveSet.MoveList[index];
        if (move.Type != movePoint.Type || (double) move.X != (double) movePoint.X || (double) move.Y != (double) movePoint.Y || (double) move.Z != (double) movePoint.Z)
          return -1;
      }
      return 0;
    }
  }
}
