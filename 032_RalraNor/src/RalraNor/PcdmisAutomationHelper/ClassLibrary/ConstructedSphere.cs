/*
 * Maps the PC-DMIS sphere construction commands to and from a ConstructedSphere object. The object
 * holds the theoretical and measured diameters and the inside/outside setting on top of the
 * ConstructedFeature fields. fromPcdmisCommand chooses the type and method object, runs the base
 * parse, then reads the diameters and the toggle. toPcdmisCommand checks the type, lets the base
 * write the shared fields, then adds the sphere fields. CreateCommand adds a command of the
 * matching type and fills it the same way.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class ConstructedSphere : ConstructedFeature
    {
        private double theoDiameter;
        private double measDiameter;
        /// <summary>
        /// A new sphere reports the best-fit-with-recompensation type and OUT until a command is
        /// read or these are set.
        /// </summary>
        ConstructedSphereTypeEnum type = ConstructedSphereTypeEnum.CONST_BFRE_SPHERE;
        public ConstructedSphereTypeEnum Type { get => type; set => type = value; }
        public double TheoDiameter { get => theoDiameter; set => theoDiameter = value; }
        public double MeasDiameter { get => measDiameter; set => measDiameter = value; }
        InOutTypeEnum inOutType = InOutTypeEnum.OUT;
        public InOutTypeEnum InOutType { get => inOutType; set => inOutType = value; }
        /// <summary>
        /// A new list is built on every read, and it holds the five sphere construction types that
        /// toPcdmisCommand accepts.
        /// </summary>
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes => new List<PCDLRN.OBTYPE>
        {
            PCDLRN.OBTYPE.CONST_BFRE_SPHERE,
            PCDLRN.OBTYPE.CONST_BF_SPHERE,
            PCDLRN.OBTYPE.CONST_PROJ_SPHERE,
            PCDLRN.OBTYPE.CONST_REV_SPHERE,
            PCDLRN.OBTYPE.CONST_CAST_SPHERE
        };

        public ConstructedSphere() : base()
        {
            theoDiameter = 0;
            measDiameter = 0;
            this.inOutType = InOutTypeEnum.OUT;
        }

        /// <summary>
        /// Both diameters start at 0 before the parse, so a diameter field that fails to parse
        /// still leaves 0. Whether the parse succeeded is not recorded.
        /// </summary>
        public ConstructedSphere(PCDLRN.Command cmd) : base()
        {
            theoDiameter = 0;
            measDiameter = 0;
            this.inOutType = InOutTypeEnum.OUT;
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// The copy takes the base fields through the base copy constructor and then copies the
        /// type, the toggle and both diameters.
        /// </summary>
        public ConstructedSphere(ConstructedSphere feature) : base(feature)
        {
            Type = feature.Type;
            InOutType = feature.InOutType;
            MeasDiameter = feature.MeasDiameter;
            TheoDiameter = feature.TheoDiameter;
        }

        public override object Clone()
        {
            return new ConstructedSphere(this);
        }

        /// <summary>
        /// The result is only 0 or -1. Diameters within 1e-05 of each other count as equal, so 25.0
        /// and 25.000008 match while 25.0 and 25.00002 do not.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is ConstructedSphere))
            {
                return -1;
            }
            if (base.CompareTo(obj) != 0)
            {
                return -1;
            }
            var that = obj as ConstructedSphere;
            if (this.Type != that.Type ||
                Math.Abs(this.TheoDiameter - that.TheoDiameter) > 1e-05 ||
                Math.Abs(this.MeasDiameter - that.MeasDiameter) > 1e-05 ||
                this.InOutType != that.InOutType
                )
            {
                return -1;
            }
            return 0;
        }

        /// <summary>
        /// Returns false before the base parse for any non-sphere command, so Type and the base
        /// fields stay unchanged.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type == PCDLRN.OBTYPE.CONST_BFRE_SPHERE)
            {
                Type = ConstructedSphereTypeEnum.CONST_BFRE_SPHERE;
                // Both best-fit variants use CylinderConeSphereBestFitMethod and the cast type
                // uses CastMethod. The projected and revolved types leave ConstructedMethod as it
                // was.
                ConstructedMethod = new CylinderConeSphereBestFitMethod();
            }
            else if (cmd.Type == PCDLRN.OBTYPE.CONST_BF_SPHERE)
            {
                Type = ConstructedSphereTypeEnum.CONST_BF_SPHERE;
                ConstructedMethod = new CylinderConeSphereBestFitMethod();
            }
            else if (cmd.Type == PCDLRN.OBTYPE.CONST_PROJ_SPHERE)
            {
                Type = ConstructedSphereTypeEnum.CONST_PROJ_SPHERE;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.CONST_REV_SPHERE)
            {
                Type = ConstructedSphereTypeEnum.CONST_REV_SPHERE;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.CONST_CAST_SPHERE)
            {
                Type = ConstructedSphereTypeEnum.CONST_CAST_SPHERE;
                ConstructedMethod = new CastMethod();
            }
            else
            {
                return false;
            }

            // The base parse runs before the sphere fields, and if it fails the diameters are not
            // touched.
            if (!base.fromPcdmisCommand(cmd))
            {
                return false;
            }
            double val = 0;
            // A diameter that does not parse is stored as 0, because TryParse sets its out value
            // to 0 on failure.
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_DIAM, 0), out val);
            theoDiameter = val;

            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_DIAM, 0), out val);
            measDiameter = val;

            // The toggle index is cast directly to InOutTypeEnum, and toPcdmisCommand writes the
            // same integer back.
            InOutType = (InOutTypeEnum) cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.INOUT_TYPE, 0);
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmdPcdmis)
        {
            if (!SupportedCommandTypes.Contains(cmdPcdmis.Type))
            {
                return false;
            }
            // The sphere fields are written only after the base writer succeeds, so a base failure
            // leaves the diameters and the toggle unwritten.
            if (!base.toPcdmisCommand(ref cmdPcdmis))
            {
                return false;
            }
            cmdPcdmis.PutText(this.TheoDiameter.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_DIAM, 0);
            cmdPcdmis.PutText(this.MeasDiameter.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_DIAM, 0);
            cmdPcdmis.SetToggleString((int)InOutType, PCDLRN.ENUM_FIELD_TYPES.INOUT_TYPE, 0);
            return true;
        }

        /// <summary>
        /// Adds a command whose OBTYPE mirrors Type, fills it through toPcdmisCommand, and returns
        /// it. If Type matches no branch, null is returned without writing.
        /// </summary>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command retCmd = null;
            if (Type == ConstructedSphereTypeEnum.CONST_BFRE_SPHERE)
            {
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_BFRE_SPHERE, true);
            }
            else if (Type == ConstructedSphereTypeEnum.CONST_BF_SPHERE)
            {
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_BF_SPHERE, true);
            }
            else if (Type == ConstructedSphereTypeEnum.CONST_PROJ_SPHERE)
            {
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_PROJ_SPHERE, true);
            }
            else if (Type == ConstructedSphereTypeEnum.CONST_REV_SPHERE)
            {
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_REV_SPHERE, true);
            }
            else if (Type == ConstructedSphereTypeEnum.CONST_CAST_SPHERE)
            {
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_CAST_SPHERE, true);
            }
            if (retCmd != null)
            {
                toPcdmisCommand(ref retCmd);
            }
            return retCmd;
        }
    }
}
