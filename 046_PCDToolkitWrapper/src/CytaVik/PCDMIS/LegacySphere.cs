using System;
using System.Linq;
using DataModel;
using CytaVik.Toolkit.PartFeatures;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CommandData;
using System.Runtime.InteropServices;
using System.Runtime.ExceptionServices;


namespace CytaVik.PCDMIS
{
	/// <summary>
	/// Wrapper for legacy sphere
	/// </summary>
	class LegacySphere : LegacyFeature, ISphere
	{
		#region Constructors

		/// <summary>
		/// Return a guid uniquely idenifying this feature. Needed to locate UI window for this kind of feature.
		/// </summary>
		public static Guid StaticCreationGUID
		{
			// Must stay equal to CreationGUID below, because both are used to locate the UI window
			// for this feature.
			get
			{
				return new Guid("7faebe0a-dbeb-4142-a3de-7764ba116be1"); 
				 
			}
		}
		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="i_PCDMISCommand">PC-DMIS command from which to wrap feature</param>
		public unsafe LegacySphere(DataModel.ICommand* i_PCDMISCommand, ICommandManager i_CmdMgr)
			: base(i_PCDMISCommand, i_CmdMgr)
		{
		}

		#endregion

		private void ReleaseResources()
		{
		}

		#region ISphere Methods

		/// <summary>
		/// Measured center point
		/// </summary>
		virtual public Point3 MeasCenter
		{
			get
			{
				// Each cast throws if the key is missing or holds another type.
				return ((Point3)Get("MeasCenter"));
			}
			set
			{
				Set("MeasCenter", value);
			}
		}
		/// <summary>
		/// TheoCent in PCDMIS
		/// </summary>

		virtual public Point3 TheoCenter
		{
			get
			{
				return ((Point3)Get("TheoCenter"));
			}
			set
			{
				Set("TheoCenter", value);
			}

		}
		/// <summary>
		/// Diameter in PCDMIS
		/// </summary>
		virtual public double MeasDiameter
		{
			get
			{
				return (Double)Get("MeasDiameter");
			}
			set
			{
				Set("MeasDiameter", value);
			}
		}
		virtual public double TheoDiameter
		{
			get
			{
				return (Double)Get("TheoDiameter");
			}
			set
			{
				Set("TheoDiameter", value);
			}
		}
		virtual public bool Inner
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return (Boolean)Get("Inner");
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				Set("Inner", value);
			}
		}
		virtual public bool Clockwise
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				// Always false. Assigned values are ignored.
				return false;  // We are not using circle dimensioning for this.
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				// Do nothing
			}
		}
		virtual public double StartAngle2
		{
			get
			{
				return (Double)Get("StartAngle2");
			}
			set
			{
				Set("StartAngle2", value);
			}
		}
		virtual public double EndAngle2
		{
			get
			{
				return (Double)Get("EndAngle2");
			}
			set
			{
				Set("EndAngle2", value);
			}
		}
		/// <summary>
		/// Reads and writes the TheoVector key, not a separate pole key.
		/// </summary>
		virtual public Point3 PoleVector // CORRESPONDS TO TheoVec 
		{
			get
			{
				return ((Point3)Get("TheoVector"));
			}
			set
			{
				Set("TheoVector", value);
			}
		}
		virtual public double StartAngle
		{
			get
			{
				return (Double)Get("StartAngle");
			}
			set
			{
				Set("StartAngle", value);
			}
		}
		virtual public double EndAngle
		{
			get
			{
				return (Double)Get("EndAngle");
			}
			set
			{
				Set("EndAngle", value);
			}
		}
		virtual public Point3 ZeroAngleVector
		{
			get
			{
				return ((Point3)Get("ZeroAngleVector"));
			}
			set
			{
				Set("ZeroAngleVector", value);
			}
		}
		/// <summary>
		/// This is the ID that will be use to find the user interface
		/// </summary>
		public override Guid CreationGUID
		{
			get
			{
				Guid guid = new Guid("7faebe0a-dbeb-4142-a3de-7764ba116be1");  
				GC.KeepAlive(this);
				return guid;
			}
		}

		#endregion
		/// <summary>
		/// This attribute lets a corrupted-state exception from the native side reach handlers
		/// here.
		/// </summary>
		[HandleProcessCorruptedStateExceptions]

		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				// The finally block makes sure base disposal runs even if the local release
				// throws.
				try
				{ ReleaseResources(); }
				finally
				{ base.Dispose(true); }
			}
			else
				base.Dispose(false);
		}
	}
}
