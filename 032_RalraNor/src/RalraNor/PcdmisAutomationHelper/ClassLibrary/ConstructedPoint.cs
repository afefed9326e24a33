/*
 * Maps a point construction command in the PC-DMIS part program to and from a ConstructedPoint
 * object. The command's type is stored as a ConstructedPointTypeEnum value, and the inherited
 * ConstructedFeature logic handles the shared fields. Reading a command picks the point type
 * first, attaches a method object for the two types that need one, then hands off to the base
 * parse. CreateCommand works the other way: it adds a command of the matching type to a part
 * program and fills it through toPcdmisCommand. Clone and the copy constructor carry Type over on
 * top of the base copy.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class ConstructedPoint : ConstructedFeature
    {
        private ConstructedPointTypeEnum type;
        public ConstructedPointTypeEnum Type { get => type; set => type = value; }
        /// <summary>
        /// This is an expression-bodied property, so every read builds a new list of the ten point
        /// construction types. toPcdmisCommand checks against it to refuse a command of any other
        /// type.
        /// </summary>
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes => new List<PCDLRN.OBTYPE> { 
            PCDLRN.OBTYPE.CONST_ORIG_POINT,
            PCDLRN.OBTYPE.CONST_OFF_POINT,
            PCDLRN.OBTYPE.CONST_PROJ_POINT,
            PCDLRN.OBTYPE.CONST_MID_POINT,
            PCDLRN.OBTYPE.CONST_DROP_POINT,
            PCDLRN.OBTYPE.CONST_PIERCE_POINT,
            PCDLRN.OBTYPE.CONST_INT_POINT,
            PCDLRN.OBTYPE.CONST_CAST_POINT,
            PCDLRN.OBTYPE.CONST_CORNER_POINT,
            PCDLRN.OBTYPE.CONST_VECT_DIST_POINT,
        };

        public ConstructedPoint() : base()
        {
        }

        /// <summary>
        /// Whether fromPcdmisCommand succeeded is not recorded. If the command is not one of the
        /// supported point types, the object keeps its default state.
        /// </summary>
        public ConstructedPoint(PCDLRN.Command cmd) : base()
        {
            fromPcdmisCommand(cmd);
        }

        public ConstructedPoint(ConstructedPoint feature) : base(feature)
        {
            Type = feature.Type;
        }

        public override object Clone()
        {
            return new ConstructedPoint(this);
        }

        /// <summary>
        /// The result is only 0 or -1, so this works as an equality test, not an ordering. A
        /// non-point object, any difference in the base fields, or a different Type each give -1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is ConstructedPoint))
            {
                return -1;
            }
            
            if (base.CompareTo(obj) != 0)
            {
                return -1;
            }
            var that = obj as ConstructedPoint;
            if (this.Type != that.Type)
            {
                return -1;
            }
            return 0;
        }

        /// <summary>
        /// Type must be chosen before the base parse runs, and the else branch returns false for
        /// any unsupported command without touching the base fields.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
			if(cmd.Type == PCDLRN.OBTYPE.CONST_ORIG_POINT)
			{
				Type = ConstructedPointTypeEnum.CONST_ORIG_POINT;
			}
			else if(cmd.Type == PCDLRN.OBTYPE.CONST_OFF_POINT)
			{
				Type = ConstructedPointTypeEnum.CONST_OFF_POINT;
                // Only the offset type and the vector-distance type get a ConstructedMethod here.
                // The other point types leave whatever method object was already set.
                ConstructedMethod = new PointOffsetMethod();
			}
			else if(cmd.Type == PCDLRN.OBTYPE.CONST_PROJ_POINT)
			{
				Type = ConstructedPointTypeEnum.CONST_PROJ_POINT;
			}
			else if(cmd.Type == PCDLRN.OBTYPE.CONST_MID_POINT)
			{
				Type = ConstructedPointTypeEnum.CONST_MID_POINT;
			}
			else if(cmd.Type == PCDLRN.OBTYPE.CONST_DROP_POINT)
			{
				Type = ConstructedPointTypeEnum.CONST_DROP_POINT;
			}
			else if(cmd.Type == PCDLRN.OBTYPE.CONST_PIERCE_POINT)
			{
				Type = ConstructedPointTypeEnum.CONST_PIERCE_POINT;
			}
			else if(cmd.Type == PCDLRN.OBTYPE.CONST_INT_POINT)
			{
				Type = ConstructedPointTypeEnum.CONST_INT_POINT;
			}
			else if(cmd.Type == PCDLRN.OBTYPE.CONST_CAST_POINT)
			{
				Type = ConstructedPointTypeEnum.CONST_CAST_POINT;
			}
			else if(cmd.Type == PCDLRN.OBTYPE.CONST_CORNER_POINT)
			{
				Type = ConstructedPointTypeEnum.CONST_CORNER_POINT;
			}
			else if(cmd.Type == PCDLRN.OBTYPE.CONST_VECT_DIST_POINT)
			{
				Type = ConstructedPointTypeEnum.CONST_VECT_DIST_POINT;
                ConstructedMethod = new PointVectorDistanceMethod();
			}
            else
            {
                return false;
            }
            
            // The base parse runs only after Type and ConstructedMethod are assigned, so it sees
            // the object already set for this point type.
            if (!base.fromPcdmisCommand(cmd))
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Before delegating, the type check rejects a command of any non-point type, so no field
        /// is written to it.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmdPcdmis)
        {
            if (!SupportedCommandTypes.Contains(cmdPcdmis.Type))
            {
                return false;
            }
            
            if (!base.toPcdmisCommand(ref cmdPcdmis))
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Adds a new command whose OBTYPE mirrors Type, then writes this object's fields into it.
        /// If Type matches none of the branches, retCmd stays null and null is returned.
        /// </summary>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command retCmd = null;
			if(Type == ConstructedPointTypeEnum.CONST_ORIG_POINT)
			{
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_ORIG_POINT, true);
			}
			else if(Type == ConstructedPointTypeEnum.CONST_OFF_POINT)
			{
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_OFF_POINT, true);
			}
			else if(Type == ConstructedPointTypeEnum.CONST_PROJ_POINT)
			{
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_PROJ_POINT, true);
                // Only the projection type sets setMultiInputs, and it is set before
                // toPcdmisCommand runs, so the flag is already in place when the fields are
                // written.
                setMultiInputs = true;
			}
			else if(Type == ConstructedPointTypeEnum.CONST_MID_POINT)
			{
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_MID_POINT, true);
			}
			else if(Type == ConstructedPointTypeEnum.CONST_DROP_POINT)
			{
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_DROP_POINT, true);
			}
			else if(Type == ConstructedPointTypeEnum.CONST_PIERCE_POINT)
			{
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_PIERCE_POINT, true);
			}
			else if(Type == ConstructedPointTypeEnum.CONST_INT_POINT)
			{
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_INT_POINT, true);
			}
			else if(Type == ConstructedPointTypeEnum.CONST_CAST_POINT)
			{
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_CAST_POINT, true);
			}
			else if(Type == ConstructedPointTypeEnum.CONST_CORNER_POINT)
			{
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_CORNER_POINT, true);
			}
			else if(Type == ConstructedPointTypeEnum.CONST_VECT_DIST_POINT)
			{
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_VECT_DIST_POINT, true);
			}
            // The null check skips writing fields when no branch created a command.
            if(retCmd != null)
            {
                toPcdmisCommand(ref retCmd);
            }
            return retCmd;
        }
    }
}
