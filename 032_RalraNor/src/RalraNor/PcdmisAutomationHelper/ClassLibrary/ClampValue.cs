using System;
using System.Collections.Generic;
using System.Linq;
using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class ClampValue : ParameterChange
    {

        /// <summary>
        /// Distance value of a CLAMP command. It stays 0 when the command text does not parse.
        /// </summary>
        private double distance = 0;

        public double Distance
        {
            get { return distance; }
            set { distance = value; }
        }

        public ClampValue()
        {
            initialize();
        }

        public ClampValue(Command cmd)
        {
            initialize();
            fromPcdmisCommand(cmd);
        }

        public ClampValue(ClampValue input)
        {
            distance = input.Distance;
        }

        private void initialize()
        {
            this.distance = 0;
        }

        /// <summary>
        /// Property to get the command types supported by this element.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE>() { OBTYPE.CLAMP };
            }
        }

        /// <summary>
        /// Function to create a Clamp CLAMP command in the open part program using the current element object.
        /// </summary>
        /// <param name="partProgram">The open part program</param>
        /// <returns>The Command created</returns>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command newCommand = partProgram.Commands.Add(OBTYPE.CLAMP, true);
            toPcdmisCommand(ref newCommand);
            return newCommand;
        }

        /// <summary>
        /// Function to convert the Command object (OBTYPE.CLAMP) to an Clamp
        /// </summary>
        /// <param name="cmd">The command to be processed.</param>
        /// <returns>True if it succeds.</returns>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.CLAMP) return false;
            // If TryParse fails, distance is set to 0 and the method still returns true.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.DISTANCE, 0), out distance);
            return true;
        }

        /// <summary>
        /// Function to create/arrange a valid PC-DMIS command starting from the Clamp.
        /// Role normally used by the function CreateCommand of the Clamp class.
        /// </summary>
        /// <param name="cmd">Input structure used to keep the PC-DMIS command to be updated.</param>
        /// <returns>True if it succeeds.</returns>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.CLAMP) return false;

            // Written with the current culture, the same way it is read back.
            cmd.PutText(distance.ToString(), ENUM_FIELD_TYPES.DISTANCE, 0);
            return true;
        }

        /// <summary>
        /// Function to clone the current element.
        /// </summary>
        /// <returns>An object of the same type of the current element with all the internal properties cloned.</returns>
        public override object Clone()
        {
            return new ClampValue(this);
        }

        /// <summary>
        /// Function to compare the current element versus another provided.
        /// </summary>
        /// <param name="obj">Unknown object to be compared.</param>
        public override int CompareTo(object obj)
        {
            if (!(obj is ClampValue)) return -1;
            ClampValue input = obj as ClampValue;

            // Distances that differ by less than 1e-5 count as equal. For example 2.000004 and 2.0
            // match.
            if (Math.Abs(distance - input.Distance) < 0.00001) return 0;
            return -1;
        }
    }
}
