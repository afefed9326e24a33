/*
 * Represents a toolkit command that carries no data. CreateCommand adds it by its creation GUID,
 * and the read and write steps do nothing and report success. Clone returns a fresh instance, and
 * CompareTo treats every instance of this type as equal.
 */
using ExecutionTimeCalibrationTool.Models;
using ExecutionTimeCalibrationTool.Models.Interfaces;
using PCDLRN;
using ExecutionTimeCalibrationTool.Utilities;

namespace ExecutionTimeCalibrationTool.Models.Toolkits
{
    public class ExecutionAwait : Element
    {
        private const string toolkitId = "6dafad84-6a3a-4d73-8956-bb8c966f373d";

        public ExecutionAwait() { }

        public override bool fromPcdmisCommand(Command cmd)
        {
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            return true;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // A null from AddByCreationGuid is returned without calling the write step.
            Command cmd = partProgram.Commands.AddByCreationGuid(toolkitId, true);
            if (cmd != null)
            {
                toPcdmisCommand(ref cmd);
            }
            return cmd;
        }
        public override object Clone()
        {
            return new ExecutionAwait();
        }
        public override int CompareTo(object obj)
        {
            if (!(obj is ExecutionAwait))
            {
                return -1;
            }
            return 0;
        }
    }
}
