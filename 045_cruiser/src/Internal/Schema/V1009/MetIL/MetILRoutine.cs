/*
 * Routine container: its reference, creation time, ordered instruction list and trace entries,
 * each initialized so none starts null.
 */
using cruiser.lanrefen.st.v1_0_0;
using Internal.Schema.V1009.MetIL.Instructions;

namespace Internal.Schema.V1009.MetIL
{
    public class MetILRoutine
    {
        public MetILRoutineRef MetilRoutineRef = MetILRoutineRef.Empty;
        public SdcTimestamp CreationTime = new();
        public List<MetILInstruction> Instructions = new();
        public List<MetILTrace> TraceLog = new();
    }
}
