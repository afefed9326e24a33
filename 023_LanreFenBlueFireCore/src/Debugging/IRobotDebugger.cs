/*
 * Shows one RobotDebugState or a list of them. confirmationMessage defaults to false, so callers
 * pass true only when they want a confirmation message.
 */
using System.Collections.Generic;

namespace LanreFen.BlueFire.Core.Debugging
{
    public interface IRobotDebugger
    {
        void DebugPosition(List<RobotDebugState> states, bool confirmationMessage = false);
        void DebugPosition(RobotDebugState state, bool confirmationMessage = false);
    }
}
