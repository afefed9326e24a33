/*
 * Models a prehit-distance command as a template element. It reads the distance from a PC-DMIS
 * command and writes either a number or an expression back. It can also add a new command of that
 * type to a part program. CreateCommand adds the command first and then fills it through
 * toPcdmisCommand.
 */
using PCDLRN;
using System;
using System.Collections.Generic;

namespace ExecutionTimeCalibrationTool.Models
{
    public class PrehitDistance : Element
    {
        public double Distance { get; set; }
        public string DistanceExpression { get; set; }
        public bool UseExpression { get; set; }

        public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE>() { OBTYPE.PREHIT_DISTANCE };

        public PrehitDistance() {

        }

        /// <summary>
        /// Fills the fields from an existing command; a command of another type leaves them at
        /// their defaults.
        /// </summary>
        public PrehitDistance(Command cmd) {
            fromPcdmisCommand(cmd);
        }

        public PrehitDistance(PrehitDistance prehit) {
            this.Distance = prehit.Distance;
            this.DistanceExpression = prehit.DistanceExpression;
            this.UseExpression = prehit.UseExpression;
        }

        public override bool fromPcdmisCommand(Command cmd) {
            if(cmd.Type != OBTYPE.PREHIT_DISTANCE) return false;

            double distance;
            // If the field text does not parse as a double under the current culture, Distance
            // keeps its previous value, which is 0 for a new object.
            if(double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.DISTANCE, 0), out distance)) Distance = distance;

            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd) {
            if(cmd.Type != OBTYPE.PREHIT_DISTANCE) return false;

            // UseExpression decides which source is written and the other is ignored, so an
            // expression set while UseExpression is false never reaches the command.
            if(UseExpression) {
                cmd.SetExpression(DistanceExpression, ENUM_FIELD_TYPES.DISTANCE, 0);
            } else {
                cmd.PutText(Distance.ToString(), ENUM_FIELD_TYPES.DISTANCE, 0);
            }

            return true;
        }

        public override Command CreateCommand(PartProgram partProgram) {
            Command cmd = partProgram.Commands.Add(OBTYPE.PREHIT_DISTANCE, true);
            this.toPcdmisCommand(ref cmd);
            return cmd;
        }

        public override object Clone() {
            return new PrehitDistance(this);
        }

        /// <summary>
        /// Equality only: 0 when the distances differ by less than 1e-5, otherwise -1.
        /// </summary>
        public override int CompareTo(object obj) {
            if(!(obj is PrehitDistance)){
                return -1;
            }

            return Math.Abs(Distance - ((PrehitDistance)obj).Distance) < 1e-5 ? 0 : -1;
        }
    }
}
