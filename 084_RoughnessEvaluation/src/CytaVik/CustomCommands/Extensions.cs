/*
 * Inserts each listed command into the part program right after the one before it, starting after
 * i_PrevCmd, and returns the last command so later chains can continue.
 */
using System.Collections.Generic;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Managers;

namespace CytaVik.Customcommands
{
    public static class Extensions
    {
        public static IToolkitCommand LinkCommandList(this ICommandManager CommandManager, IToolkitCommand i_PrevCmd, List<IToolkitCommand> i_CmdList)
        {
            foreach (IToolkitCommand l_CurCmd in i_CmdList)
            {
                // With a null i_PrevCmd the first list item is not inserted and only anchors the
                // rest; an empty list returns i_PrevCmd unchanged.
                if (i_PrevCmd != null)
                {
                    CommandManager.PartProgramManager.InsertAfter(l_CurCmd, i_PrevCmd);
                }
                i_PrevCmd = l_CurCmd;
            }
            return i_PrevCmd;
        }
    }
}
