using RalvoLio.Utils;
using Oreo.Schema.V1012.Plans;
using PCDLRN;
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Features;
using System.Collections.Generic;

namespace PcDmisDispatcher.Probes
{
    public class Probe : Element
    {
        public override string ID { get; set; } = string.Empty;

        /// <summary>
        /// Only probe-load commands are read or written by this element.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE> { OBTYPE.FP_LOAD };

        public Probe() { }

        public Probe(PCDLRN.Command cmd)
        {
            FromPcdmisCommand(cmd);
        }

        public override bool FromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type == OBTYPE.FP_LOAD)
            {
               // The probe name is read from the integer-typed field 0, and ToPcdmisCommand writes
               // it back through the same field.
               ID = cmd.GetText(ENUM_FIELD_TYPES.TYPE_INT, 0);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Adds one A/B tip to the named probe for every SetActiveTip in the set, treating missing
        /// angles as 0. Other elements are skipped. Nothing is saved when the probe lookup returns
        /// null.
        /// </summary>
        public static void AddTips(PartProgram partProgram, string probeName, HashSet<Element> tips)
        {
            var probes = partProgram.Probes;
            var probe = probes.Item(probeName);
            if (probe != null)
            {
                foreach (var t in tips)
                {
                    if(t is SetActiveTip setActiveTipt)
                    {
                        var AVale = setActiveTipt.AValue == null? 0:setActiveTipt.AValue.Value;
                        var bvalue = setActiveTipt.BValue == null? 0 : setActiveTipt.BValue.Value;
                        probe.Tips.Add(AVale, bvalue);
                    }

                }

                probes.SaveChanges();
            }
        }

        public static void SaveChanges(PartProgram partProgram)
        {
            partProgram.Probes.SaveChanges();
        }

        public override bool ToPcdmisCommand(ref Command cmd)
        {

            if (cmd.Type == OBTYPE.FP_LOAD)
            {
                // Base fields are written first, then the probe id overwrites field 0.
                base.ToPcdmisCommand(ref cmd);

                cmd.PutText(ID, ENUM_FIELD_TYPES.TYPE_INT, 0);
                return true;
            }
            return false;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            PartProgram = partProgram;

            // Adds a new load command to the program; the element's ID is written only if the add
            // succeeded, and null is returned otherwise.
            var cmd = (Command)partProgram.Commands.Add(OBTYPE.FP_LOAD, true);
            if (cmd != null)
            {
                this.ToPcdmisCommand(ref cmd);
            }

            return cmd;
        }

        public override Command CreateCommand(PartProgram _partProgram, Dictionary<string, Command> _pcDmisToCruiserIdsMap)
        {
            PcDmisToCruiserIdsMap = _pcDmisToCruiserIdsMap;
            return CreateCommand(_partProgram);
        }

        public override object Clone()
        {
            return new Probe() { ID = this.ID };
        }

        /// <summary>
        /// Only equal or not equal is expressed, so this cannot be used for sorting.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is Probe)
            {
                Probe comp = obj as Probe;
                if (this.ID != comp.ID)
                {
                    return -1;
                }
                return 0;
            }

            return -1;
        }
    }
}
