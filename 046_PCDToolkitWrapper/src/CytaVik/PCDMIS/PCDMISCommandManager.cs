/*
 * Bridges PC-DMIS native commands, which are held by unmanaged pointers, to the toolkit command
 * model for one measurement routine. The constructor keeps the routine pointer for later lookups
 * and for the edit and summary viewers, which Initialize registers with DataModel and UnRegister
 * removes. SetBaseCommand links a toolkit command to the wrapped native command it came from. For
 * commands marked as converted, it then copies their feature values onto that base through
 * updateBaseCommand. Many methods end with GC.KeepAlive so the manager stays reachable while its
 * unmanaged pointers are in use, and disposing only clears the stored routine pointer.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Microsoft.Win32;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Editors;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.Features;
using CytaVik.PCDMIS;
using CytaVik.Toolkit.PartProgram;
using CytaVik.Logging.Facility;
using CytaVik.Toolkit.Command.Alignments;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Common.Framework.Misc;
using CytaVik.Toolkit;
using System.Runtime.InteropServices;

namespace CytaVik.PCDMIS
{
	/// <summary>
	/// This class implements <see cref="IPCDMISCommandManager"/> for PC-DMIS
	/// </summary>
	internal partial class PCDMISCommandManager : Toolkit.Command.BaseCommandManager, IPCDMISCommandManager, IDisposable
	{
#pragma warning disable
		/// <summary>
		/// Routine pointer used by GetTopCommand and by the edit viewer's helper; Dispose(true)
		/// sets it to null.
		/// </summary>
		private unsafe Garrolor.PCDMIS.IMeasurementRoutine* m_pPartProgram;
		private ICommandViewer m_CommandViewer = null;
		private ICommandViewer m_SummaryViewer = null;
		private SummaryViewerHelper m_SummaryViewerHelper = null;
		private DataKeyList m_DataKeyList = null;
		/// <summary>
		/// Holds the native parent only while the public GetInternalCommands overload runs its
		/// toolkit-level call, and is reset to null afterwards.
		/// </summary>
		private unsafe DataModel.ICommand* m_pPrevParent;
#pragma warning restore

		public unsafe void GetInternalCommands(DataModel.ICommand* i_PCDMISCommand, InternalCommandBuffer* o_InternalCommands, [MarshalAs(UnmanagedType.U1)] bool i_UIContext, [MarshalAs(UnmanagedType.U1)] bool i_ExcludeLegacyCommands)
		{
			// The output buffer is cleared first, so afterwards it holds only the commands
			// gathered by this call.
			Module1.ClearInternalCommandBuffer(o_InternalCommands);
			m_pPrevParent = i_PCDMISCommand;
			GetInternalCommands(Module1.GetIToolkitCommand(i_PCDMISCommand), o_InternalCommands, i_UIContext, i_ExcludeLegacyCommands);
			m_pPrevParent = null;
		}
		/// <summary>
		/// Copies identity, geometry, data points and transforms key by key from a converted
		/// command onto its base command. It does nothing when no BASECOMMAND entry is found, which
		/// is why SetBaseCommand calls it only after adding that entry.
		/// </summary>
		private void updateBaseCommand(IToolkitCommand iCmd)
		{
			IToolkitCommand baseCmd = GetBaseCommand(iCmd);
			if (baseCmd != null)
			{
			object cVal = iCmd.Get( "ID" );
			baseCmd.Set( "ID", cVal );
			object cVal2 = iCmd.Get( "TypeDescription" );
			baseCmd.Set( "TypeDescription", cVal2 );
			object cVal3 = iCmd.Get( "Description" );
			baseCmd.Set( "Description", cVal3 );
			object cVal1 = iCmd.Get( "TheoCenter" );
			baseCmd.Set( "TheoCenter", cVal1 );
			object cVal4 = iCmd.Get( "MeasCenter" );
			baseCmd.Set( "MeasCenter", cVal4 );
			object cVal11 = iCmd.Get( "TheoVector" );
			baseCmd.Set( "TheoVector", cVal11 );
			object cVal12 = iCmd.Get( "MeasVector" );
			baseCmd.Set( "MeasVector", cVal12 );
			object cVal5 = iCmd.Get( "DataPoints" );
			baseCmd.Set( "DataPoints", cVal5 );
			// The DataPoints value must be a SerializableList<IPoint> or null, or this cast
			// throws; bases that are legacy features also receive the list through their
			// DataPoints property.
			SerializableList<IPoint> serialList = (SerializableList<IPoint>)cVal5;
			LegacyFeature leg = baseCmd as LegacyFeature;
			if(leg != null)
			{
				leg.DataPoints = serialList;
			}
			object cVal6 = iCmd.Get( "MachineToPart" );
			baseCmd.Set( "MachineToPart", cVal6 );
			object cVal7 = iCmd.Get( "CADToPart" );
			baseCmd.Set( "CADToPart", cVal7 );
			// Keeps the manager reachable until all the copies above have run.
			GC.KeepAlive(this);

			}
		}
		/// <summary>
		/// Constructor
		/// </summary>
		public unsafe PCDMISCommandManager(Garrolor.PCDMIS.IMeasurementRoutine* i_PartProgram)
			: base()
		{
			m_pPartProgram = i_PartProgram;

			// Summary helper
			m_SummaryViewerHelper = new SummaryViewerHelper(i_PartProgram);
			// Data keys
			m_DataKeyList = new DataKeyList();
			m_pPrevParent = null;
		}
		private unsafe void ReleasePartProgram() { this.m_pPartProgram = null; }
		public void UnRegister()
		{
			DataModel.UnRegisterViewer(m_SummaryViewer);
			DataModel.UnRegisterViewer(m_CommandViewer);
			GC.KeepAlive(this);
		}
		/// <summary>
		/// Create a new PC-DMIS command with the given UID
		/// </summary>
		/// <param name="pcdmisUID">The PC-DMIS UID to assign to the command</param>
		/// <returns>The new command</returns>
		public virtual IToolkitCommand CreatePCDMISCommand(int commandType,
			[MarshalAs(UnmanagedType.U1)] bool clearDrawing, System.Guid pcdmisUID)
		{
			// This overload and the one without a UID both create a top-level command, since
			// asInternalCommand is passed as false.
			return CreatePCDMISCommandEx(commandType, clearDrawing, pcdmisUID, false);
		}

		/// <summary>
		/// Create a new PC-DMIS command, w/o UID
		/// </summary>		
		public virtual IToolkitCommand CreatePCDMISCommand(int commandType,
			[MarshalAs(UnmanagedType.U1)] bool clearDrawing)
		{
			return CreatePCDMISCommandEx(commandType, clearDrawing, Guid.Empty, false);
		}

		public virtual IToolkitCommand CreatePCDMISCommand(int commandType)
		{
			// Chains through the three-argument overload, so the call ends as (commandType, false,
			// Guid.Empty, false).
			return CreatePCDMISCommandEx(commandType, false, false);
		}
		/// <summary>
		/// Create a new PC-DMIS command w/o UID
		/// </summary>
		public virtual IToolkitCommand CreatePCDMISCommandEx(int commandType,
			[MarshalAs(UnmanagedType.U1)] bool clearDrawing, [MarshalAs(UnmanagedType.U1)] bool asInternalCommand)
		{
			return CreatePCDMISCommandEx(commandType, clearDrawing, Guid.Empty, asInternalCommand);
		}
		public virtual IToolkitCommand CreatePCDMISCommandEx(Int32 commandType,
			[MarshalAs(UnmanagedType.U1)] bool asInternalCommand)
		{
			// Fixes clearDrawing to false and passes asInternalCommand through.
			return CreatePCDMISCommandEx(commandType, false, asInternalCommand);
		}
		/// <summary>
		/// Get top command associated with internal command
		/// </summary>
		public virtual unsafe IToolkitCommand GetTopCommand(IToolkitCommand command)
		{
			IToolkitCommand topCommand = null;
			// Module1 looks up the native command behind the toolkit command within this routine;
			// if none is found, the method returns null.
			DataModel.ICommand* cmd = Module1.GetCPCDcommand(m_pPartProgram, command);
			if (cmd != null)
			{
				topCommand = Module1.GetIToolkitCommand(cmd);
			}
			// Holds this object alive until the unmanaged lookup through m_pPartProgram is done.
			GC.KeepAlive(this);
			return topCommand;
		}
		/// <summary>
		/// Return the uppermost parent command of the specified command, which
		/// is the command from which the topCommand was created.
		/// </summary>
		public virtual IToolkitCommand GetBaseCommand(IToolkitCommand command)
		{
			IToolkitCommand baseCommand = null;
			try
			{
				{
					// Reads the entry that SetBaseCommand stores; a Get that throws or a value
					// that is not an IToolkitCommand both yield null.
					baseCommand = command.Get("BASECOMMAND") as IToolkitCommand;
				}
			}
			catch (Exception)
			{
				baseCommand = null;
			}
			GC.KeepAlive(this);
			return baseCommand;
		}
		/// <summary>
		/// Return previous command, which is the command in the Command Viewer above the 
		/// specified command
		/// </summary>
		public virtual IToolkitCommand GetPrevCommand(IToolkitCommand command)
		{
			// Returns null for any input, so callers must treat the result as having no neighbour.
			return null;
		}
		/// <summary>
		/// Return next command, which is the command in the Command Viewer below the specified command.
		/// </summary>
		public virtual IToolkitCommand GetNextCommand(IToolkitCommand command)
		{
			// Like GetPrevCommand, this gives null for every command.
			return null;
		}

		public override void Initialize(string i_Path, string i_LanguageCulture, IPartProgramManager i_PartProgramManager)
		{
			// Viewer registration reads PartProgramManager.TemplateManager, so it follows the base
			// initialization.
			base.Initialize(i_Path, i_LanguageCulture, i_PartProgramManager);
			RegisterEditWindowViewer();
			RegisterSummaryWindowViewer();
		}

		public unsafe void RegisterEditWindowViewer()
		{
			// Each registration creates a new viewer object; UnRegister removes the instances kept
			// in these fields.
			m_CommandViewer = new PCDMISCommandViewer(this.PartProgramManager.TemplateManager, new CommandViewerHelper(this.m_pPartProgram));
			DataModel.RegisterViewer(m_CommandViewer);
			GC.KeepAlive(this);
		}

		public void RegisterSummaryWindowViewer()
		{
			m_SummaryViewer = new PCDMISSummaryViewer(this.PartProgramManager.TemplateManager, this.m_SummaryViewerHelper);
			DataModel.RegisterViewer(m_SummaryViewer);
			GC.KeepAlive(this);
		}


		/// <summary>
		/// Set base command on the toolkit command
		/// </summary>
		public unsafe void SetBaseCommand(IToolkitCommand toolkitCommand, DataModel.ICommand* baseCommand)
		{
			// The native base is wrapped first, and any earlier BASECOMMAND entry is then removed
			// so that only the new one remains.
			IToolkitCommand baseIToolkitCommand = this.WrapCommand(baseCommand);
			if (toolkitCommand.Keys.Contains("BASECOMMAND"))
			{
				toolkitCommand.Remove("BASECOMMAND");
			}
			toolkitCommand.Add(baseIToolkitCommand, Module1.CreateToolkitMetaData("BASECOMMAND", false, false, false));
			// Moved to bottom of the method so the BASECOMMAND has been set
			if (toolkitCommand.Contains("IsConvertedFromOldCommand"))
			{
				// The conversion marker is removed right after the copy, so values are copied only
				// once per command.
				updateBaseCommand(toolkitCommand);
				toolkitCommand.Remove("IsConvertedFromOldCommand");
			}
			GC.KeepAlive(this);
		}



		public virtual SummaryViewerHelper SummaryHelper
		{
			get { return m_SummaryViewerHelper; }
		}

		public virtual DataKeyList DataKeys { get { return m_DataKeyList; } }

		[return: MarshalAs(UnmanagedType.U1)]
		public unsafe bool IsTkFeature(DataModel.ICommand* i_PCDMISCommand)
		{
			// True only when the toolkit wrapper of the native command implements IFeature; a null
			// wrapper gives false.
			bool ret = (Module1.GetIToolkitCommand(i_PCDMISCommand) as CytaVik.Toolkit.Features.IFeature) != null
				;
			GC.KeepAlive(this);
			return ret;
		}
		public int GetPCDMISCommandType(CytaVik.Toolkit.Command.IToolkitCommand i_Cmd)
		{
			// The checks run in a fixed order and the first matching interface wins, so a command
			// that implements several of them gets the earlier code. Alignments get 10 and
			// anything else keeps 0.
			int myPcDmisCommandType = 0;
			if (i_Cmd is CytaVik.Toolkit.Features.IPoint)
			{
				myPcDmisCommandType = 607;
			}
			else if (i_Cmd is CytaVik.Toolkit.Features.ILine)
			{
				myPcDmisCommandType = 614;
			}
			else if (i_Cmd is CytaVik.Toolkit.Features.ICircle)
			{
				myPcDmisCommandType = 612;
			}
			else if (i_Cmd is CytaVik.Toolkit.Features.ICone)
			{
				myPcDmisCommandType = 615;
			}
			else if (i_Cmd is CytaVik.Toolkit.Features.ICylinder)
			{
				myPcDmisCommandType = 616;
			}
			else if (i_Cmd is CytaVik.Toolkit.Features.ISphere)
			{
				myPcDmisCommandType = 613;
			}
			else if (i_Cmd is CytaVik.Toolkit.Features.IPlane)
			{
				myPcDmisCommandType = 617;
			}
			else
			{
				myPcDmisCommandType = i_Cmd is Toolkit.Command.Alignments.IAlignment ? 10 : myPcDmisCommandType;
			}
			GC.KeepAlive(this);
			return myPcDmisCommandType;
		}
		public virtual IToolkitCommand GetParentCommand(IToolkitCommand i_InternalCommand)
		{
			IToolkitCommand parent = null;
			// A direct ParentCommand is returned at once; otherwise, under the m_Cmds lock, every
			// command is searched for one whose internal commands include this one. Any exception
			// during the search is swallowed, and the parent found so far, or null, is returned.
			lock (m_Cmds)
			{
				try
				{
					if (i_InternalCommand.ParentCommand != null)
					{
						IToolkitCommand rVal = i_InternalCommand.ParentCommand;
						GC.KeepAlive(this);
						return rVal;
					}
					foreach (IToolkitCommand cmd in m_Cmds)
					{
						foreach (IToolkitCommand internalCmd in DictionaryHelper.GetInternalCommands(cmd, false))
						{
							if (internalCmd == i_InternalCommand)
							{
								parent = cmd;
								// This break leaves only the inner loop, so the search goes on; if
								// several commands list the same internal command, the last one
								// found is returned.
								break;
							}
						}
					}
				}
				catch (Exception) { }
			}
			GC.KeepAlive(this);
			return parent;
		}
		[return: MarshalAs(UnmanagedType.U1)]
		public override bool ForceNewGuid()
		{
			// Requires PartProgramManager to implement IPCDMISPartProgramManager; new GUIDs are
			// forced while it reports a paste in progress.
			bool rVal = (PartProgramManager as IPCDMISPartProgramManager).IsPasting();
			GC.KeepAlive(this);
			return rVal;
		}

		protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
		{
			// Only the managed path clears the routine pointer; on the unmanaged path nothing is
			// released.
			if (disposing)
			{ ReleasePartProgram(); }
		}

		public sealed override void Dispose()
		{
			// Runs the managed cleanup, then suppresses finalization.
			this.Dispose(true);
			GC.SuppressFinalize(this);
			GC.KeepAlive(this);
		}
	}
}
