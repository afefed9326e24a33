using PCDLRN;

using System;
using System.Collections.Generic;

using PcDmisDispatcher.Enum;

namespace PcDmisDispatcher.Alignments
{
    /// <summary>
    /// Maps a level alignment step: one axis leveled to one feature.
    /// </summary>
    public class AlignByLevel : AlignAction
    {
        /// <summary>
        /// The axis to be leveled.
        /// </summary>
        private AxisType axisLeveled = AxisType.ZPLUS;
        public AxisType AxisLeveled
        {
            get { return axisLeveled; }
            set { axisLeveled = value; }
        }

        /// <summary>
        /// The name of the element (command) to which we will level the axis.
        /// The element will either be autofirst or a datum.
        /// </summary>
        private string featureLeveledTo = string.Empty;
        public string FeatureLeveledTo
        {
            get { return featureLeveledTo; }
            set { featureLeveledTo = value; }
        }

        public AlignByLevel()
            : base()
        {
            axisLeveled = AxisType.ZPLUS;
            featureLeveledTo = string.Empty;
        }

        public AlignByLevel(AxisType axis, string featureID)
            : base()
        {
            axisLeveled = axis;
            featureLeveledTo = featureID;
        }

        /// <summary>
        /// This constructor does not chain to a base copy constructor. Only this class's two fields
        /// are copied.
        /// </summary>
        public AlignByLevel(AlignByLevel levelAlign)
        {
            axisLeveled = levelAlign.AxisLeveled;
            featureLeveledTo = levelAlign.FeatureLeveledTo;
        }

        public override bool FromPcdmisCommand(Command cmd)
        {
            // First we need  to check whether this is the correct command type.
            if (cmd.Type != OBTYPE.kAlignLevel)
                return false;

            // Next we extract data into our class structure from the PC-DMIS Command object.
            axisLeveled = (AxisType)cmd.GetToggleValue(ENUM_FIELD_TYPES.kToggle, 0);
            featureLeveledTo = cmd.GetText(ENUM_FIELD_TYPES.kDatumTextfield, 0) ;

            return true;
        }

        public override bool ToPcdmisCommand(ref Command cmd)
        {
            // First we need  to check whether this is the correct command type.
            if (cmd.Type != OBTYPE.kAlignLevel)
                return false;

            // Next we write data from our class structure into the PC-DMIS Command object.
            cmd.SetToggleString((int)axisLeveled, ENUM_FIELD_TYPES.kToggle, 0);
            // The id is turned into a command name and written in upper case. CompareTo ignores
            // case, so this does not make a round-tripped object compare unequal.
            string commandName = GetCommandNameByCommandId(featureLeveledTo);
            cmd.PutText(commandName.ToUpper(), ENUM_FIELD_TYPES.kDatumTextfield, 0);

            return true;
        }

        /// <summary>
        /// PartProgram is set before the write, because the name lookup may need it.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            // Store the reference to the part program so we can look up commands to build reference lists, if needed.
            PartProgram = partProgram;

            Commands pcDmisCommands = partProgram.Commands as Commands;
            Command cmd = pcDmisCommands.Add(OBTYPE.kAlignLevel, true) as Command;
            ToPcdmisCommand(ref cmd);
            return cmd;
        }

        public override Command CreateCommand(PartProgram partProgram, Dictionary<string, Command> _pcDmisToCruiserIdsMap)
        {
            PcDmisToCruiserIdsMap = _pcDmisToCruiserIdsMap;
            return CreateCommand(partProgram);
        }

        public override object Clone()
        {
            return new AlignByLevel(this);
        }

        /// <summary>
        /// Returns only 0 or -1. The feature name is compared ignoring case.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is AlignByLevel)
            {
                AlignByLevel alignLevel = obj as AlignByLevel;
                if ( axisLeveled == alignLevel.axisLeveled
                    && string.Compare(featureLeveledTo, alignLevel.FeatureLeveledTo, true) == 0)
                {
                    return 0;
                }
                else
                {
                    return -1;
                }
            }
            else
            {
                return -1;
            }
        }
    }
}
