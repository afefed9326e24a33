using System;
using System.Collections.Generic;
using System.Linq;
using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Keeps the start/end pairs of an ARRAY_INDEX command, in command order.
    /// </summary>
    public class ArrayIndices : ParameterChange
    {
        private Indices startEndIndexPair;

        public Indices StartEndIndexPair
        {
            get { return startEndIndexPair; }
            set { startEndIndexPair = value; }
        }

        public ArrayIndices()
        {
            initialize();
        }

        public ArrayIndices(Command cmd)
        {
            initialize();
            fromPcdmisCommand(cmd);
        }

        public ArrayIndices(ArrayIndices input)
        {
            // Deep copy of the pair list. Throws if input holds a null list.
            startEndIndexPair = input.StartEndIndexPair.Clone() as Indices;
        }

        private void initialize()
        {
            startEndIndexPair = new Indices();
        }

        /// <summary>
        /// Property to get the command types supported by this element.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE>() { OBTYPE.ARRAY_INDEX };
            }
        }

        /// <summary>
        /// Function to create an Array Indices ARRAY_INDEX command in the open part program using the current element object.
        /// </summary>
        /// <param name="partProgram">The open part program</param>
        /// <returns>The Command created</returns>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command newCommand = partProgram.Commands.Add(OBTYPE.ARRAY_INDEX, true);
            toPcdmisCommand(ref newCommand);
            return newCommand;
        }

        /// <summary>
        /// Function to convert the Command object (OBTYPE.ARRAY_INDEX) to an ArrayIndices
        /// </summary>
        /// <param name="cmd">The command to be processed.</param>
        /// <returns>True if it succeds.</returns>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.ARRAY_INDEX) return false;
            startEndIndexPair.Clear();
            int count = 0;
            // The number of pairs is taken from the INDEX_START field count. INDEX_END is assumed
            // to have as many entries.
            count = cmd.get_GetDataTypeCount(ENUM_FIELD_TYPES.INDEX_START);
            int tmpStart = 0, tmpEnd = 0;
            for (int i = 0; i < count; i++)
            {
                // Field indices start at 1 here, hence i + 1. If TryParse fails the value becomes
                // 0, so a bad entry silently reads as 0.
                int.TryParse(cmd.GetText(ENUM_FIELD_TYPES.INDEX_START, i + 1), out tmpStart);
                int.TryParse(cmd.GetText(ENUM_FIELD_TYPES.INDEX_END, i + 1), out tmpEnd);
                startEndIndexPair.Add(new StartEndIndices(tmpStart, tmpEnd));
            }
            return true;
        }

        /// <summary>
        /// Function to create/arrange a valid PC-DMIS command starting from the Array Indices.
        /// Role normally used by the function CreateCommand of the Array Indices class.
        /// </summary>
        /// <param name="cmd">Input structure used to keep the PC-DMIS command to be updated.</param>
        /// <returns>True if it succeds.</returns>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.ARRAY_INDEX) return false;
            // Only writes the stored pairs. Pairs already in the target command beyond Count are
            // not removed.
            for (int i = 0; i < startEndIndexPair.Count; i++)
            {
                cmd.PutText(startEndIndexPair[i].StartIndex.ToString(), ENUM_FIELD_TYPES.INDEX_START, i + 1);
                cmd.PutText(startEndIndexPair[i].EndIndex.ToString(), ENUM_FIELD_TYPES.INDEX_END, i + 1);
            }
            return true;
        }


        /// <summary>
        /// Function to clone the current element.
        /// </summary>
        /// <returns>An object of the same type of the current element with all the internal properties cloned.</returns>
        public override object Clone()
        {
            return new ArrayIndices(this);
        }


        /// <summary>
        /// Function to compare the current element versus another provided.
        /// </summary>
        /// <param name="obj">Unknown object to be compared.</param>
        public override int CompareTo(object obj)
        {
            if (!(obj is ArrayIndices)) return -1;
            ArrayIndices input = obj as ArrayIndices;

            return startEndIndexPair.CompareTo(input.StartEndIndexPair);
        }
    }
}
