/*
 * Static helpers for editing a part program's command list: finding commands by their unique and
 * creation IDs, moving the insertion point, locating the end command of a block, appending a
 * display-precision command and comparing string lists. Commands are indexed from 1 to Count, and
 * both searches walk that range in order. areCommandsTheSame is the identity test that both
 * searches use.
 */
using ExecutionTimeCalibrationTool.Models;
using PCDLRN;
using System.Collections.Generic;

namespace ExecutionTimeCalibrationTool.Models
{
    public class SharedClassLibrary
    {
        public static void setInsertionAtEnd(PartProgram partProgram)
        {
            var commands = partProgram.Commands;
            // Commands are 1-based, so Item(Count) is the last one; an empty program would ask for
            // Item(0).
            commands.InsertionPointAfter(commands.Item(commands.Count));
        }

        public static bool setInsertionAfter(PartProgram partProgram, Command command)
        {
            var iter = 1;
            var commands = partProgram.Commands;

            // The loop stops at the first match; with no match iter ends at Count + 1, which the
            // check below turns into false. Example: 5 commands and no match leave iter at 6.
            for (iter = 1; iter <= partProgram.Commands.Count; ++iter)
            {
                if (areCommandsTheSame(command, commands.Item(iter)))
                {
                    break;
                }
            }

            if (iter <= partProgram.Commands.Count)
            {
                commands.InsertionPointAfter(commands.Item(iter));
                return true;
            }
            return false;
        }

        public static Command searchForEndCommand(PartProgram partProgram, Command startCommand, OBTYPE endCommandType)
        {
            // Only these four end types are searched; any other type returns null without
            // scanning.
            if (OBTYPE.END_MEASURED_FEATURE != endCommandType &&
              OBTYPE.DIMENSION_END_LOCATION != endCommandType &&
              OBTYPE.DIMENSION_TRUE_END_POSITION != endCommandType &&
              OBTYPE.END_ALIGN != endCommandType)
                return null;

            var foundStart = false;
            Command endCommand = null;

            for (var i = 1; i <= partProgram.Commands.Count; ++i)
            {
                var cmd = partProgram.Commands.Item(i);
                // After the start is seen, the first command of the end type wins, and that
                // includes the start itself if it has that type; if the start is never found the
                // result stays null.
                if (areCommandsTheSame(startCommand, cmd))
                {
                    foundStart = true;
                }

                if (foundStart && cmd.Type == endCommandType)
                {
                    endCommand = cmd;
                    break;
                }
            }
            return endCommand;
        }

        public static bool areCommandsTheSame(Command cmd1, Command cmd2)
        {
            int id1 = 0, id2 = 0;
            int creationid1 = 0, creationid2 = 0;
            cmd1.GetUniqueID(ref id1, ref creationid1);
            cmd2.GetUniqueID(ref id2, ref creationid2);

            // Both the unique ID and the creation ID must match for two commands to count as the
            // same.
            return (id1 == id2 && creationid1 == creationid2);
        }

        public static void deleteBlockFromEditWindow(Command startCommand, Command EndCommand)
        {
        }
        public const double epsilon = 0.00001;

        public static void createDisplayPrecisionCommand(PartProgram partProgram, int precision)
        {
            // The insertion point is moved before Add, so the new command follows the current last
            // command.
            setInsertionAtEnd(partProgram);
            var displayPrecisionCmd = partProgram.Commands.Add(OBTYPE.DISPLAYPRECISION, true);
            if (displayPrecisionCmd != null)
            {
                // The precision goes in as decimal text in field 0; a null from Add skips the
                // write.
                displayPrecisionCmd.PutText(precision.ToString(), ENUM_FIELD_TYPES.PRECISION, 0);
            }
        }

        /// <summary>
        /// Element-by-element match: counts must be equal and every index must hold an equal
        /// string, so order matters and {a, b} differs from {b, a}. A null list throws on Count.
        /// </summary>
        public static bool compareStringList(List<string> list1, List<string> list2)
        {
            if (list1.Count != list2.Count)
            {
                return false;
            }

            for (var i = 0; i < list1.Count; ++i)
            {
                if (list1[i] != list2[i])
                {
                    return false;
                }
            }
            return true;
        }

        public static void deleteBlock(PartProgram partProgram, Command startCmd, OBTYPE type)
        {
            // Nothing is passed on when no end command is found, for example for an unsupported
            // end type.
            var endCmd = searchForEndCommand(partProgram, startCmd, type);
            if (endCmd != null)
            {
                deleteBlockFromEditWindow(startCmd, endCmd);
            }
        }
    }
}
