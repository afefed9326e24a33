// Stand-in for the measuring host's alignment command (the role of 046_PCDToolkitWrapper's alignment
// wrapper): a valid alignment given by its CAD-to-part and machine-to-part transforms.
using System;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.Alignments;
using CytaVik.Toolkit.MathTools;
using static CytaVik.Toolkit.MathTools.Transform;

namespace WAIToolkit.StandIn
{
    public partial class HostAlignment : Command, IAlignment
    {
        /// <summary>
        /// An alignment held as two fixed transforms: each point mapping runs one of them forward
        /// or back, and IsValid is true whatever transforms are given.
        /// </summary>
        public static readonly Guid StaticCreationGUID = new Guid("0b1f4c3e-6f55-4a0e-9d7e-3f1d2c7a9e03");

        public HostAlignment(ICommandManager i_Manager, string i_ID, ITransform i_CADToPart, ITransform i_MachineToPart)
            : base(StaticCreationGUID, Guid.NewGuid(), i_Manager, i_ID)
        {
            CADToPart = i_CADToPart ?? new Transform();
            MachineToPart = i_MachineToPart ?? new Transform();
        }

        public bool IsValid => true;
        public ITransform CADToPart { get; }
        public ITransform MachineToPart { get; }

        public void TransformPartToMachine(TransformOptions i_Options, Point3 i_Part, ref Point3 o_Machine)
        {
            MachineToPart.TransformPointBack(i_Options, i_Part, ref o_Machine);
        }

        public void TransformMachineToPart(TransformOptions i_Options, Point3 i_Machine, ref Point3 o_Part)
        {
            MachineToPart.TransformPointForward(i_Options, i_Machine, out o_Part);
        }

        public void TransformCADToPart(TransformOptions i_Options, Point3 i_Cad, ref Point3 o_Part)
        {
            CADToPart.TransformPointForward(i_Options, i_Cad, out o_Part);
        }

        public void TransformPartToCAD(TransformOptions i_Options, Point3 i_Part, ref Point3 o_Cad)
        {
            CADToPart.TransformPointBack(i_Options, i_Part, ref o_Cad);
        }
    }
}
