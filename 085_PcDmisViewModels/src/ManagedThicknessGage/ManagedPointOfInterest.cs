/*
 * Tracks one thickness-gage point of interest for binding. Three report choices (thickness,
 * primary drop point and secondary drop point) each pair with an availability flag, and a report
 * only reads as on when both flags of its pair are true. Every report setter and availability
 * setter recomputes that pair's tooltip through getToolTip and raises a change notification. Only
 * the report setters set IsDirty. The constructor starts the three measured points as one shared
 * all-zero object.
 */
using System;
using System.Runtime.InteropServices;
using PcDmisShared;
using PcDmisShared.Properties;

namespace PcDmisViewModels.ManagedThicknessGage
{
	public class ManagedPointOfInterest : ViewModelBase
	{
		private ThicknessGageViewModel viewModel;

		private string gageDistance;

		private bool reportThickness;

		private bool reportPrimaryDropPoint;

		private bool reportSecondaryDropPoint;

		private bool thicknessAvailable;

		private bool primaryDropPointAvailable;

		private bool secondaryDropPointAvailable;

		private string thicknessToolTip;

		private string primaryDropPointToolTip;

		private string secondaryDropPointToolTip;

		/// <summary>
		/// Report setters set this when a value changes, and nothing in this type clears it except
		/// an assignment through the public IsDirty setter.
		/// </summary>
		private bool isDirty;

		private ManagedMeasuredPoint point;

		private ManagedMeasuredPoint thicknessBottom;

		private ManagedMeasuredPoint gageBottom;

		public unsafe bool IsDirty
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return this.isDirty;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				this.isDirty = value;
			}
		}

		public unsafe string GageDistance
		{
			get
			{
				return this.gageDistance;
			}
		}

		public unsafe ManagedMeasuredPoint Point
		{
			get
			{
				return this.point;
			}
			set
			{
				this.point = value;
			}
		}

		public unsafe ManagedMeasuredPoint ThicknessBottom
		{
			get
			{
				return this.thicknessBottom;
			}
			set
			{
				this.thicknessBottom = value;
			}
		}

		public unsafe ManagedMeasuredPoint GageBottom
		{
			get
			{
				return this.gageBottom;
			}
			set
			{
				this.gageBottom = value;
			}
		}

		/// <summary>
		/// This is the effective value, not the stored choice: for example, reportThickness true
		/// with thicknessAvailable false reads false, and it reads true again once availability
		/// returns, because the choice itself is kept.
		/// </summary>
		public unsafe bool ReportThickness
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				bool result;
				if (this.reportThickness && this.thicknessAvailable)
				{
					result = true;
				}
				else
				{
					result = false;
				}
				return result;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				// This compares against the raw field, not the gated getter, so toggling the
				// choice while thickness is unavailable still counts as a change and marks the
				// object dirty.
				byte changed;
				if (this.reportThickness == value)
				{
					changed = 0;
				}
				else
				{
					changed = 1;
				}
				// IsDirty is OR-ed rather than overwritten, so setting the same value again keeps
				// a dirty flag left by an earlier change.
				this.IsDirty = this.IsDirty || (changed != 0);
				this.reportThickness = value;
				// The tooltip setter raises its own "ThicknessToolTip" notification, so one
				// assignment here produces two notifications in total.
				this.ThicknessToolTip = this.getToolTip(value, this.thicknessAvailable);
				this.RaisePropertyChanged("ReportThickness");
			}
		}

		public unsafe bool ReportPrimaryDropPoint
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				bool result;
				if (this.reportPrimaryDropPoint && this.primaryDropPointAvailable)
				{
					result = true;
				}
				else
				{
					result = false;
				}
				return result;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				byte changed;
				if (this.reportPrimaryDropPoint == value)
				{
					changed = 0;
				}
				else
				{
					changed = 1;
				}
				// This uses the same OR rule as ReportThickness: a repeated value never clears an
				// existing dirty flag.
				this.IsDirty = this.IsDirty || (changed != 0);
				this.reportPrimaryDropPoint = value;
				this.PrimaryDropPointToolTip = this.getToolTip(value, this.primaryDropPointAvailable);
				this.RaisePropertyChanged("ReportPrimaryDropPoint");
			}
		}

		public unsafe bool ReportSecondaryDropPoint
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				bool result;
				if (this.reportSecondaryDropPoint && this.secondaryDropPointAvailable)
				{
					result = true;
				}
				else
				{
					result = false;
				}
				return result;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				byte changed;
				if (this.reportSecondaryDropPoint == value)
				{
					changed = 0;
				}
				else
				{
					changed = 1;
				}
				// This uses the same OR rule as ReportThickness: a repeated value never clears an
				// existing dirty flag.
				this.IsDirty = this.IsDirty || (changed != 0);
				this.reportSecondaryDropPoint = value;
				this.SecondaryDropPointToolTip = this.getToolTip(value, this.secondaryDropPointAvailable);
				this.RaisePropertyChanged("ReportSecondaryDropPoint");
			}
		}

		/// <summary>
		/// This setter updates the tooltip and notifies, but it leaves IsDirty untouched and raises
		/// no "ReportThickness" change even though that getter's result depends on this flag.
		/// </summary>
		public unsafe bool ThicknessAvailable
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return this.thicknessAvailable;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				this.thicknessAvailable = value;
				this.ThicknessToolTip = this.getToolTip(this.reportThickness, value);
				this.RaisePropertyChanged("ThicknessAvailable");
			}
		}

		public unsafe bool PrimaryDropPointAvailable
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return this.primaryDropPointAvailable;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				this.primaryDropPointAvailable = value;
				this.PrimaryDropPointToolTip = this.getToolTip(this.reportPrimaryDropPoint, value);
				this.RaisePropertyChanged("PrimaryDropPointAvailable");
			}
		}

		public unsafe bool SecondaryDropPointAvailable
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return this.secondaryDropPointAvailable;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				this.secondaryDropPointAvailable = value;
				this.SecondaryDropPointToolTip = this.getToolTip(this.reportSecondaryDropPoint, value);
				this.RaisePropertyChanged("SecondaryDropPointAvailable");
			}
		}

		/// <summary>
		/// These tooltip setters raise PropertyChanged on every assignment, including an assignment
		/// of the same string.
		/// </summary>
		public unsafe string ThicknessToolTip
		{
			get
			{
				return this.thicknessToolTip;
			}
			set
			{
				this.thicknessToolTip = value;
				this.RaisePropertyChanged("ThicknessToolTip");
			}
		}

		public unsafe string PrimaryDropPointToolTip
		{
			get
			{
				return this.primaryDropPointToolTip;
			}
			set
			{
				this.primaryDropPointToolTip = value;
				this.RaisePropertyChanged("PrimaryDropPointToolTip");
			}
		}

		public unsafe string SecondaryDropPointToolTip
		{
			get
			{
				return this.secondaryDropPointToolTip;
			}
			set
			{
				this.secondaryDropPointToolTip = value;
				this.RaisePropertyChanged("SecondaryDropPointToolTip");
			}
		}

		/// <summary>
		/// Availability takes priority over the report choice. Unavailable gives the not-available
		/// text whatever isEnable is, while available gives the On text when isEnable is true and
		/// the Off text when it is false. For example, (true, false) returns not-available and
		/// (false, true) returns Off.
		/// </summary>
		private unsafe string getToolTip([MarshalAs(UnmanagedType.U1)] bool isEnable, [MarshalAs(UnmanagedType.U1)] bool isAvailable)
		{
			if (isAvailable)
			{
				string result;
				if (isEnable)
				{
					result = Resources.ThicknessGageReportOn;
				}
				else
				{
					result = Resources.ThicknessGageReportOff;
				}
				GC.KeepAlive(this);
				return result;
			}
			string thicknessGageNotAvailable = Resources.ThicknessGageNotAvailable;
			GC.KeepAlive(this);
			return thicknessGageNotAvailable;
		}

		/// <summary>
		/// A single ManagedPoint3 serves as both position and vector, a single ManagedPoint serves
		/// as both nominal and actual, and a single ManagedMeasuredPoint backs Point,
		/// ThicknessBottom and GageBottom. Mutating a coordinate through any one of them changes
		/// all of them until a property is given a new object.
		/// </summary>
		public ManagedPointOfInterest(ThicknessGageViewModel _viewModel)
		{
			this.viewModel = _viewModel;
			ManagedPoint3 zero = new ManagedPoint3(0.0, 0.0, 0.0);
			ManagedPoint zeroPoint = new ManagedPoint(zero, zero);
			this.Point = new ManagedMeasuredPoint(zeroPoint, zeroPoint);
			this.ThicknessBottom = this.Point;
			this.GageBottom = this.ThicknessBottom;
		}
	}
}
