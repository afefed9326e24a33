using System;
using System.Collections.Generic;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// A class for functions that are shared across multiple assemblies.
    /// </summary>
    public class SharedClassLibrary
    {
        /// <summary>
        /// An epsilon value used for comparing floating point numbers.
        /// </summary>
        public const double epsilon = 0.00001;

        /// <summary>
        /// Set the insertion point at the end of the file.
        /// </summary>
        /// <param name="partProgram"></param>
        public static void setInsertionAtEnd(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Commands cmds = partProgram.Commands;
            // Command indexes are 1-based, so Item(Count) is the last command.
            cmds.InsertionPointAfter(cmds.Item(cmds.Count));
        }

        /// <summary>
        /// Iterate to, and set the insertion point after, a given command.
        /// </summary>
        /// <param name="partProgram">The part program</param>
        /// <param name="command">The command</param>
        /// <returns>True if successful</returns>
        public static bool setInsertionAfter(PCDLRN.PartProgram partProgram, PCDLRN.Command command)
        {
            int commandIndex = 1;
            PCDLRN.Commands cmds = partProgram.Commands;
            // The scan compares unique IDs rather than references, because separate COM wrappers
            // for one command are different objects.
            for (commandIndex = 1; commandIndex <= partProgram.Commands.Count; commandIndex++)
            {
                PCDLRN.Command cmdToCompare = cmds.Item(commandIndex);
                if (areCommandsTheSame(command, cmdToCompare))
                    break; // Stop when we find the same command
            }

            // The index only ends up past Count when no command matched.
            if (commandIndex <= partProgram.Commands.Count)
            {
                cmds.InsertionPointAfter(cmds.Item(commandIndex)); // move the insertion point after the command
                return true;
            }
            return false;
        }

        /// <summary>
        /// Search for the end of a block of commands, used in deleting a group of commands.
        /// </summary>
        /// <param name="partProgram">The part program</param>
        /// <param name="startCommand">The first command in the sequence</param>
        /// <param name="endCommandType">The expected end command type</param>
        /// <returns>The end command, returns null if not found.</returns>
        public static PCDLRN.Command searchForEndCommand(PCDLRN.PartProgram partProgram, PCDLRN.Command startCommand, PCDLRN.OBTYPE endCommandType)
        {
            // Only these four end types are accepted; any other type returns null straight away.
            if (PCDLRN.OBTYPE.END_MEASURED_FEATURE != endCommandType
                && PCDLRN.OBTYPE.DIMENSION_END_LOCATION != endCommandType
                && PCDLRN.OBTYPE.DIMENSION_TRUE_END_POSITION != endCommandType
                && PCDLRN.OBTYPE.END_ALIGN != endCommandType)
                return null;

            bool foundStart = false;
            PCDLRN.Command endCommand = null;

            for (int i = 1; i <= partProgram.Commands.Count; i++)
            {
                PCDLRN.Command cmd = partProgram.Commands.Item(i);
                
                if (areCommandsTheSame(startCommand, cmd))
                    foundStart = true;

                // The start command itself is checked too, so a start of the end type is returned
                // as its own end.
                if (foundStart && cmd.Type == endCommandType)
                {
                    endCommand = cmd;
                    break;
                }
            }
            return endCommand;
        }

        /// <summary>
        /// Determine if two commands are actually the same command.
        /// </summary>
        /// <param name="cmd1">The first command</param>
        /// <param name="cmd2">The second command</param>
        /// <returns>True if they are the same command.</returns>
        public static bool areCommandsTheSame(PCDLRN.Command cmd1, PCDLRN.Command cmd2)
        {
            int cmd1ID1 = 0;
            int cmd1ID2 = 0;
            // Two commands are the same only when both parts of the unique ID are equal.
            cmd1.GetUniqueID(ref cmd1ID1, ref cmd1ID2);

            int cmd2ID1 = 0;
            int cmd2ID2 = 0;
            cmd2.GetUniqueID(ref cmd2ID1, ref cmd2ID2);

            return cmd1ID1 == cmd2ID1 && cmd1ID2 == cmd2ID2;
        }

        /// <summary>
        /// Calls the onSelectBlock by sending in a start and end Command object.  The OnDel
        /// method invokes the Edit Window Delete Button.
        /// </summary>
        /// <param name="startCommand">The start command</param>
        /// <param name="EndCommand">The end of the group of commands to be deleted.</param>
        public static void deleteBlockFromEditWindow(PCDLRN.Command startCommand, PCDLRN.Command EndCommand)
        {
            Type testType = Type.GetTypeFromCLSID(new Guid("BDAEE227-1D0C-4240-8A0E-F53E195B71B8"));
            PCDLRNAutoTest.TestAutomation testAuto = (PCDLRNAutoTest.TestAutomation)Activator.CreateInstance(testType);
            PCDLRNAutoTest.CEditWinTestWrapper ctlTest = testAuto.GetEditWinTestWrapper();
            // Deletion goes through the edit window: the block is selected and then the delete
            // action is invoked.
            ctlTest.onSelectBlock(startCommand, EndCommand);
            ctlTest.OnDel();
        }

        /// <summary>
        /// Create a default Display Precision command at the end of the file.
        /// </summary>
        /// <param name="partProgram">The program being run.</param>
        public static void createDisplayPrecisionCommand(PCDLRN.PartProgram partProgram, int precision)
        {
            SharedClassLibrary.setInsertionAtEnd(partProgram);
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.DISPLAYPRECISION, true);
            if (cmd != null)
            {
                cmd.PutText(precision.ToString(), PCDLRN.ENUM_FIELD_TYPES.PRECISION, 0);
            }
        }

        /// <summary>
        /// Compare two lists of strings.
        /// </summary>
        /// <param name="list1">The first list</param>
        /// <param name="list2">The second list</param>
        /// <returns>True if the two lists are equal.</returns>
        public static bool compareStringList(List<string> list1, List<string> list2)
        {
            // Items are compared in order and case matters, so the same strings in a different
            // order count as unequal.
            if (list1.Count != list2.Count)
                return false;

            for (int i = 0; i < list1.Count; i++)
            {
                if (list1[i] != list2[i])
                    return false;
            }

            return true;
        }

        /// <summary>
        /// Nothing is deleted when no end command of that type is found after startCmd.
        /// </summary>
        public static void deleteBlock(PCDLRN.PartProgram partProgram, PCDLRN.Command startCmd, PCDLRN.OBTYPE type) {
            PCDLRN.Command endCmd = searchForEndCommand(partProgram, startCmd, type);
            if (endCmd != null) {
                deleteBlockFromEditWindow(startCmd, endCmd);
            }
        }
    }
}
