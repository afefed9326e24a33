// Stand-in for the toolkit SDK members 001_MoveSet calls (also used by 064 and 068): drawing in the host's CAD
// view (CytaVik.Toolkit.Graphics), the optional command interfaces IDraw, IUpdateAlignments, INotCompress and
// IClearanceCubeSupport, Command.UpdateCoords, the machine position, the move speed, the current command and
// the namespaces 001 imports while calling nothing in them; and their host side in WAIToolkit.StandIn (a
// graphics manager that keeps what each command drew).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Graphics;
using CytaVik.Toolkit.MathTools;

namespace CytaVik.Toolkit.MathTools
{
    public partial class Point3
    {
        /// <summary>The point read as a vector: I is X, J is Y, K is Z.</summary>
        public double I { get { return X; } set { X = value; } }
        public double J { get { return Y; } set { Y = value; } }
        public double K { get { return Z; } set { Z = value; } }
    }
}

namespace CytaVik.Toolkit.Graphics
{
    /// <summary>How the next graphics are drawn.</summary>
    public partial class DrawParams
    {
        public Color Color { get; set; } = Color.Black;
    }

    /// <summary>The host's CAD view: graphics belong to the command that drew them.</summary>
    public partial interface IGraphicsManager
    {
        void SetDrawParams(DrawParams i_Params);
        void DrawLine(IToolkitCommand i_Owner, Point3 i_Start, Point3 i_End);
        void DrawSphere(IToolkitCommand i_Owner, Point3 i_Center, double i_Diameter, int i_Resolution);
        void DrawText(IToolkitCommand i_Owner, Point3 i_Position, string i_Text, Point3 i_Anchor);
        void DrawArrow(IToolkitCommand i_Owner, Point3 i_Point, Point3 i_Vector, double i_Length, bool i_Centered, bool i_Filled);
        void ClearCommandGraphics(IToolkitCommand i_Owner);
    }
}

namespace CytaVik.Toolkit.PartProgram
{
    public partial interface IPartProgramManager
    {
        IGraphicsManager GraphicsManager { get; }

        /// <summary>The command the part program's cursor is on (where a new command goes).</summary>
        IToolkitCommand CurrentCommand { get; }

        /// <summary>The IDs of the part program's commands but the one given.</summary>
        IEnumerable<string> GetAllCommandsID(string i_ExceptID);
    }

    public partial class CurrentSettings
    {
        /// <summary>Diameter of drawn points (mm).</summary>
        public double DrawPointSize => Get("DrawPointSize") is double ? (double)Get("DrawPointSize") : 1.0;
    }
}

namespace CytaVik.Toolkit.Execution
{
    public partial interface IExecutionManager
    {
        /// <summary>The part program's move speed.</summary>
        double MoveSpeed { get; }

        void ReadMachinePosition(ref Point3 o_Position, ref Point3 o_ToolVector, ref Point3 o_ToolAngles, ref Point3 o_AlignAngles);
    }
}

namespace CytaVik.Toolkit.Command
{
    public abstract partial class Command
    {
        /// <summary>The host calls this when the alignment or CAD changes, with the CAD, machine and part transforms.</summary>
        public virtual void UpdateCoords(MathTools.ITransform i_TransformCad, MathTools.ITransform i_TransformMachine, MathTools.ITransform i_TransformPart)
        {
        }
    }
}

namespace CytaVik.Toolkit.Command.Optional
{
    /// <summary>A command that draws itself in the CAD view.</summary>
    public partial interface IDraw
    {
        void Draw();
    }
}

namespace CytaVik.Toolkit.Command.CommandData
{
    /// <summary>A command whose coordinates the host updates when alignments change (Command.UpdateCoords).</summary>
    public partial interface IUpdateAlignments
    {
        void UpdateCoords(MathTools.ITransform i_TransformCad, MathTools.ITransform i_TransformMachine, MathTools.ITransform i_TransformPart);
    }
}

namespace CytaVik.PCDMIS
{
    /// <summary>A command the host does not compress in the edit window.</summary>
    public partial interface INotCompress
    {
    }
}

namespace CytaVik.PCDMIS
{
    /// <summary>A command that the clearance cube settings form offers (SupportedProbeTypes).</summary>
    public partial interface IClearanceCubeSupport
    {
    }
}

namespace CytaVik.Toolkit.Settings.UI.Optional { public static partial class NamespaceMarker { } }
namespace CytaVik.Toolkit.Draw { public static partial class NamespaceMarker { } }
namespace CytaVik.Toolkit.Settings.UI.TransformManagement { public static partial class NamespaceMarker { } }
namespace CytaVik.Toolkit.Xml.Validation { public static partial class NamespaceMarker { } }
namespace CytaVik.Toolkit.Xml.Xsd { public static partial class NamespaceMarker { } }
namespace CytaVik.PCDMIS.Core { public static partial class NamespaceMarker { } }
namespace CytaVik.Toolkit.Managers.Interfaces { public static partial class NamespaceMarker { } }
namespace CytaVik.Toolkit.Part_Program_Managment.Models { public static partial class NamespaceMarker { } }
namespace Base.MachineAccess { public static partial class NamespaceMarker { } }

namespace WAIToolkit.StandIn
{
    /// <summary>One graphic a command drew.</summary>
    public class DrawnGraphic
    {
        public IToolkitCommand Owner { get; internal set; }
        /// <summary>Line, Sphere, Text or Arrow.</summary>
        public string Kind { get; internal set; }
        public Point3[] Points { get; internal set; }
        public double Size { get; internal set; }
        public string Text { get; internal set; }
        public Color Color { get; internal set; }
    }

    /// <summary>The CAD view: keeps every graphic until its command's graphics are cleared.</summary>
    public partial class HostGraphicsManager : IGraphicsManager
    {
        private readonly List<DrawnGraphic> m_Graphics = new List<DrawnGraphic>();
        private DrawParams m_Params = new DrawParams();

        public IList<DrawnGraphic> Graphics => m_Graphics.AsReadOnly();

        public void SetDrawParams(DrawParams i_Params) => m_Params = i_Params ?? new DrawParams();

        public void DrawLine(IToolkitCommand i_Owner, Point3 i_Start, Point3 i_End) => Add(i_Owner, "Line", 0, null, i_Start, i_End);

        public void DrawSphere(IToolkitCommand i_Owner, Point3 i_Center, double i_Diameter, int i_Resolution) => Add(i_Owner, "Sphere", i_Diameter, null, i_Center);

        public void DrawText(IToolkitCommand i_Owner, Point3 i_Position, string i_Text, Point3 i_Anchor) => Add(i_Owner, "Text", 0, i_Text, i_Position);

        public void DrawArrow(IToolkitCommand i_Owner, Point3 i_Point, Point3 i_Vector, double i_Length, bool i_Centered, bool i_Filled)
            => Add(i_Owner, "Arrow", i_Length, null, i_Point, i_Vector);

        public void ClearCommandGraphics(IToolkitCommand i_Owner) => m_Graphics.RemoveAll(g => g.Owner == i_Owner);

        private void Add(IToolkitCommand i_Owner, string i_Kind, double i_Size, string i_Text, params Point3[] i_Points)
        {
            m_Graphics.Add(new DrawnGraphic
            {
                Owner = i_Owner,
                Kind = i_Kind,
                Size = i_Size,
                Text = i_Text,
                Color = m_Params.Color,
                Points = i_Points.Select(p => new Point3(p)).ToArray(),
            });
        }
    }

    public partial class HostPartProgramManager
    {
        private readonly HostGraphicsManager m_Graphics = new HostGraphicsManager();

        public HostGraphicsManager Graphics => m_Graphics;

        public IGraphicsManager GraphicsManager => m_Graphics;

        /// <summary>The part program's cursor: the last command unless one is set.</summary>
        public IToolkitCommand Cursor { get; set; }

        public IToolkitCommand CurrentCommand => Cursor ?? LastCommand;

        public IEnumerable<string> GetAllCommandsID(string i_ExceptID)
        {
            return m_CommandManager.Commands.Select(c => c.ID)
                .Where(id => !string.IsNullOrEmpty(id) && !string.Equals(id, i_ExceptID, StringComparison.OrdinalIgnoreCase)).ToList();
        }
    }

    public partial class HostExecutionManager
    {
        public double MoveSpeed => PartProgramManager.CurrentSettings.MoveSpeed;

        /// <summary>The machine's position once everything queued so far is carried out; it has no tool angles.</summary>
        public void ReadMachinePosition(ref Point3 o_Position, ref Point3 o_ToolVector, ref Point3 o_ToolAngles, ref Point3 o_AlignAngles)
        {
            WaitForAllObjectsToExecute();
            o_Position = new Point3(Position);
            o_ToolVector = new Point3(0, 0, 1);
        }
    }
}

namespace CytaVik.Toolkit.Command
{
    public partial interface IToolkitCommand
    {
        /// <summary>The part program's command list the command belongs to.</summary>
        ICommandManager CommandManager { get; }
    }
}
