/*
 * Adapts the toolkit graphics interface to a measurement routine. SetDrawParams stores the colour,
 * line, flag and list-type settings. DrawCircle unpacks a circle's theoretical centre, vector,
 * diameter and angle range and hands them, with the circle's command, to the command-based
 * overload. The erase, delete, show, highlight and select-colour calls only record the command in
 * the Command property and report ERROR, and DrawPolyLine reports ERROR without recording
 * anything.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Runtime.InteropServices;

using DataModel;
using PInvoke;

using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.Graphics;
using CytaVik.Toolkit.Features.MeasureStrategy;
using CytaVik.MetaData.OffsetCorrection;
using static System.FormattableString;
using Garrolor.PCDMIS;

namespace PCDToolkitWrapper
{
    partial class PCDMISGraphicsManager : BaseGraphicsManager, ILastGraphicElementId, IDisposable
    {
        unsafe private ICommand* m_pCommand;

        unsafe private IMeasurementRoutine* m_pPartProgram;
        private bool m_DrawFatLines;
        /// <summary>
        /// Holds the Flags value from the last non-null SetDrawParams call and is zero until then.
        /// </summary>
        private uint flags;

        private Hashtable HGRPHELEM_hashtable;
        /// <summary>
        /// Exposed as a signed int through LastGraphicElementId.
        /// </summary>
        private uint m_LastGraphicElement;

        //---------------------------------------------------------------------

        private IToolkitCommand GetBaseCommand(IToolkitCommand i_Cmd)
        {
            // A base command is looked up only when the command manager is a PCDMISCommandManager.
            // Any other manager, or a null one, makes the `as` test fail and null is returned.
            if (PartProgramManager.CommandManager as PCDMISCommandManager != null)
            {
                IToolkitCommand command = ((PCDMISCommandManager)PartProgramManager.CommandManager).GetBaseCommand(i_Cmd);

                // GC.KeepAlive holds this object reachable until the lookup has returned.
                GC.KeepAlive(this);

                return command;
            }
            else
            {
                GC.KeepAlive(this);

                return null;
            }
        }

        //---------------------------------------------------------------------

        unsafe public PCDMISGraphicsManager(IMeasurementRoutine* i_PartProg)
        {
            m_pPartProgram = i_PartProg;
            // Both colours start black, fat lines off and flags at zero until SetDrawParams
            // supplies values.
            m_DrawColor = Color.Black;
            m_SelectedColor = Color.Black;
            m_DrawFatLines = false;
            flags = 0;
            HGRPHELEM_hashtable = new Hashtable();
        }

        //---------------------------------------------------------------------

        private void Destroy()
        {
        }

        //---------------------------------------------------------------------

        public override DrawResult DrawCircle(ICircle i_Circle)
        {
            IToolkitCommand command;

            // `as` leaves command null when the circle is not also an IToolkitCommand, but the
            // overload still receives the geometry.
            command = i_Circle as IToolkitCommand;
            
            Point3 theoCentroid = i_Circle.TheoCentroid;
            Point3 theoVector = i_Circle.TheoVector;
            double theoDiameter = i_Circle.TheoDiameter;
            double startAngle = i_Circle.StartAngle;
            double endAngle = i_Circle.EndAngle;
            DrawResult draw = DrawCircle(command, theoCentroid, theoVector, theoDiameter, startAngle, endAngle);

            GC.KeepAlive(this);

            return draw;
        }

        //---------------------------------------------------------------------

        public override DrawResult DrawPolyLine(ILine i_Line, [MarshalAs(UnmanagedType.U1)] bool i_Replace)
        {
            // The line and the replace flag are ignored, and Command is left unchanged.
            return DrawResult.ERROR;
        }

        //---------------------------------------------------------------------

        public override DrawResult DrawEraseItem(IToolkitCommand i_Cmd)
        {
            // The command is stored even though ERROR is returned, so Command holds the most
            // recent erase, delete, show, highlight or select-colour request.
            Command = i_Cmd;

            return DrawResult.ERROR;
        }

        //---------------------------------------------------------------------
        
        public override DrawResult DrawDeleteItem(IToolkitCommand i_Cmd)
        {
            Command = i_Cmd;

            return DrawResult.ERROR;
        }

        //---------------------------------------------------------------------

        public override DrawResult DrawShowItem(IToolkitCommand i_Cmd)
        {
            Command = i_Cmd;

            return DrawResult.ERROR;
        }

        //---------------------------------------------------------------------

        public override DrawResult DrawHilightItem(IToolkitCommand i_Cmd)
        {
            Command = i_Cmd;
            
            return DrawResult.ERROR;
        }

        //---------------------------------------------------------------------

        public override DrawResult DrawSelectColor(IToolkitCommand i_Cmd)
        {
            Command = i_Cmd;

            return DrawResult.ERROR;
        }

        //---------------------------------------------------------------------

        public override void SetDrawParams(DrawParams i_Params)
        {
            // A null argument leaves every earlier setting in place.
            if (i_Params != null)
            {
                DrawColor = i_Params.Color;
                SelectedColor = i_Params.SelectedColor;
                m_DrawFatLines = i_Params.DrawFatLines;
                // Flags is cast to uint for storage, and ListType is cast to short.
                flags = (uint)i_Params.Flags;
                ListType = (short)i_Params.ListType;
            }
        }

        //---------------------------------------------------------------------

        public virtual int LastGraphicElementId
        {
            // The unsigned id is cast to int, so in the default unchecked context an id of
            // 4294967295 reads back as -1.
            get { return (int)m_LastGraphicElement; }
        }

        //---------------------------------------------------------------------

        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {
                // Destroy has an empty body, so disposal releases nothing here.
                Destroy();
            }
        }

        //---------------------------------------------------------------------

        public sealed override void Dispose()
        {
            // Sealed, so derived types cannot change this call order; they extend cleanup through
            // Dispose(bool).
            Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
    }
}
