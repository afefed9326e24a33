using PCDLRN;

using System;
using System.Collections.Generic;

using PcDmisDispatcher.Enum;

namespace PcDmisDispatcher.Alignments
{
    /// <summary>
    /// Maps a rotate alignment step: one axis rotated about another, to one feature.
    /// </summary>
    public class AlignByRotate : AlignAction
    {
        /// <summary>
        /// The axis about which the rotation is done.
        /// </summary>
        private AxisType axisRotatedAbout = AxisType.ZPLUS;
        public AxisType AxisRotatedAbout
        {
            get { return axisRotatedAbout; }
            set { axisRotatedAbout = value; }
        }

        /// <summary>
        /// The axis that is rotated.
        /// </summary>
        private AxisType axisRotated = AxisType.XPLUS;
        public AxisType AxisRotated
        {
            get { return axisRotated; }
            set { axisRotated = value; }
        }

        /// <summary>
        /// The name of the element (command) to which we will rotate the axis.
        /// The element will either be autofirst or a datum.
        /// </summary>
        private string featureRotatedTo = string.Empty;
        public string FeatureRotatedTo
        {
            get { return featureRotatedTo; }
            set { featureRotatedTo = value; }
        }

        public AlignByRotate()
            : base()
        {
            axisRotatedAbout = AxisType.ZPLUS;
            axisRotated = AxisType.XPLUS;
            featureRotatedTo = string.Empty;
        }

        /// <summary>
        /// The first argument is the axis that is rotated, not the axis it is rotated about.
        /// </summary>
        public AlignByRotate(AxisType axis, AxisType axisRotatedAbout, string featureID)
            : base()
        {
            axisRotated = axis;
            this.axisRotatedAbout = axisRotatedAbout;
            featureRotatedTo = featureID;
        }

        /// <summary>
        /// This constructor does not chain to a base copy constructor. Only this class's three
        /// fields are copied.
        /// </summary>
        public AlignByRotate(AlignByRotate rotateAlign)
        {
            axisRotatedAbout = rotateAlign.AxisRotatedAbout;
            axisRotated = rotateAlign.AxisRotated;
            featureRotatedTo = rotateAlign.FeatureRotatedTo;
        }

        public override bool FromPcdmisCommand(Command cmd)
        {
            // First we need  to check whether this is the correct command type.
            if (cmd.Type != OBTYPE.kAlignRotate)
                return false;

            // Next we extract data into our class structure from the PC-DMIS Command object.
            axisRotated = (AxisType)cmd.GetToggleValue(ENUM_FIELD_TYPES.kToggle, 1);
            axisRotatedAbout = (AxisType)cmd.GetToggleValue(ENUM_FIELD_TYPES.kToggle, 2);
            featureRotatedTo = cmd.GetText(ENUM_FIELD_TYPES.kDatumTextfield, 0);

            return true;
        }

        public override bool ToPcdmisCommand(ref Command cmd)
        {
            // First we need  to check whether this is the correct command type.
            if (cmd.Type != OBTYPE.kAlignRotate)
                return false;

            // Next we write data from our class structure into the PC-DMIS Command object.
            cmd.SetToggleString((int)axisRotated, ENUM_FIELD_TYPES.kToggle, 1);
            cmd.SetToggleString((int)axisRotatedAbout, ENUM_FIELD_TYPES.kToggle, 2);
            // The feature name is written in upper case. CompareTo ignores case, so round trips
            // still compare equal.
            string commandName = GetCommandNameByCommandId(featureRotatedTo);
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
            Command cmd = pcDmisCommands.Add(OBTYPE.kAlignRotate, true) as Command;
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
            return new AlignByRotate(this);
        }

        /// <summary>
        /// Returns only 0 or -1. The axes must match exactly, while the feature name is compared
        /// ignoring case.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is AlignByRotate)
            {
                AlignByRotate alignRotate = obj as AlignByRotate;
                if (axisRotated == alignRotate.AxisRotated
                    && axisRotatedAbout == alignRotate.AxisRotatedAbout
                    && string.Compare(featureRotatedTo, alignRotate.FeatureRotatedTo, true) == 0)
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
