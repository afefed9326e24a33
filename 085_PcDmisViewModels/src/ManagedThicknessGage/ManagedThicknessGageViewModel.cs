using System.Collections.Generic;
using System.Windows;
using PcDmisShared;
using PcDmisShared.Commands;
using Presentation;

namespace PcDmisViewModels.ManagedThicknessGage
{
    using System;
    using System.Collections.ObjectModel;
    using System.Runtime.ExceptionServices;
    using System.Runtime.InteropServices;

    public partial class ThicknessGageViewModel : ViewModelBase, IPcDmisViewModelWithHook, IDisposable
    {
        // Fields
        private readonly NativeThicknessGageContainer nativeLayer;
        /// <summary>
        /// Its Dispose runs after the outer finally chain, so it comes before nativeLayer, which is
        /// released last.
        /// </summary>
        private readonly NativePropertyChangedContainer propertyChangedRegister;
        private RelayCommand addCommand;
        private RelayCommand okCommand;
        private RelayCommand cancelCommand;
        private RelayCommand<object> deleteCommand;
        private ObservableCollection<string> primaryFeatures;
        private ObservableCollection<string> secondaryFeatures;
        private ObservableCollection<string> gageAxes;
        private ObservableCollection<ManagedPointOfInterest> poiItems;
        private string selectedPrimaryFeature;
        private string selectedSecondaryFeature;
        private string selectedGageAxis;
        private bool reportMaxMin;
        private bool isDirty;
        private bool canCreate;
        private bool canAddPOI;
        private bool hasSimpleCurves;
        /// <summary>
        /// The dirty flags pair with the cached results above them, telling whether the value must
        /// be worked out again before it is read.
        /// </summary>
        private bool simpleCurvesDirty;
        private bool hasOkSmoothness;
        private bool okSmoothnessDirty;

        /// <summary>
        /// The hosting window supplies this, so it stays null until a host sets it.
        /// </summary>
        public virtual Action CloseWindow { get; set; }

        public virtual unsafe PcDmisPresentationLayerBase* getPresentationBase()
        {
            // The native container holds the presentation object, and the pointer is only valid
            // while nativeLayer has not been disposed.
            return (PcDmisPresentationLayerBase*)nativeLayer.get();
        }

        /// <summary>
        /// Window-message hook that handles no messages; it always returns zero.
        /// </summary>
        public virtual IntPtr hwndSourceHook(int msg, IntPtr wParam, IntPtr lParam)
        {
            IntPtr result = new IntPtr(0);
            GC.KeepAlive(this);
            return result;
        }

        // Properties
        public RelayCommand AddCommand => 
            addCommand;

        public RelayCommand OkCommand => 
            okCommand;

        public virtual RelayCommand CancelCommand => 
            cancelCommand;

        public RelayCommand<object> DeleteCommand => 
            deleteCommand;

        public string ID { get; set; }

        public string SelectedPrimaryFeature => 
            selectedPrimaryFeature;

        public string SelectedSecondaryFeature => 
            selectedSecondaryFeature;

        public string SelectedGageAxis => 
            selectedGageAxis;

        public bool ReportMaxMin
        {
            // U1 marshalling makes the bool cross the native boundary as a single byte, not as a
            // four-byte BOOL.
            [return: MarshalAs(UnmanagedType.U1)]
            get => 
                reportMaxMin;
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
                // The value is stored before updateControls runs because CanCreate reads
                // ReportMaxMin when there are no points of interest.
                this.reportMaxMin = value;
                this.updateControls();
                // Switching the reporting mode counts as an unsaved change even when the value
                // does not change.
                this.isDirty = true;
                base.RaisePropertyChanged("ReportMaxMin");
            }
        }

        /// <summary>
        /// This is a cached result and is only current after updateSimpleCurves has run.
        /// </summary>
        public bool HasSimpleCurves =>
            hasSimpleCurves;

        public bool HasOkSmoothness =>
            hasOkSmoothness;

        public bool CanCreate
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get => 
                canCreate;
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
                canCreate = value;
                base.RaisePropertyChanged("CanCreate");
            }
        }

        public bool CanAddPOI
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get => 
                canAddPOI;
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
                canAddPOI = value;
                base.RaisePropertyChanged("CanAddPOI");
            }
        }

        public ObservableCollection<string> PrimaryFeatures
        {
            get
            {
                // Lazy creation means binding and enumeration never see null, even before any list
                // is assigned.
                if (this.primaryFeatures == null)
                {
                    this.primaryFeatures = new ObservableCollection<string>();
                }
                return this.primaryFeatures;
            }
            set
            {
                // Replacing the whole collection raises a change notification, but changes to the
                // items inside come from the collection's own events.
                primaryFeatures = value;
                base.RaisePropertyChanged("PrimaryFeatures");
            }
        }

        public ObservableCollection<string> SecondaryFeatures
        {
            get
            {
                if (this.secondaryFeatures == null)
                {
                    this.secondaryFeatures = new ObservableCollection<string>();
                }
                return this.secondaryFeatures;
            }
            set
            {
                secondaryFeatures = value;
                base.RaisePropertyChanged("SecondaryFeatures");
            }
        }

        public ObservableCollection<string> GageAxes
        {
            get
            {
                if (this.gageAxes == null)
                {
                    this.gageAxes = new ObservableCollection<string>();
                }
                return this.gageAxes;
            }
            set
            {
                gageAxes = value;
                base.RaisePropertyChanged("GageAxes");
            }
        }

        /// <summary>
        /// The property has no setter, so the view binds once to this instance and all edits change
        /// it in place.
        /// </summary>
        public ObservableCollection<ManagedPointOfInterest> PointOfInterestItems
        {
            get
            {
                if (this.poiItems == null)
                {
                    this.poiItems = new ObservableCollection<ManagedPointOfInterest>();
                }
                return this.poiItems;
            }
        }

        // Methods
        public void updateControls()
        {
            // The three selections are all required, and if any is missing both actions are
            // disabled.
            if (this.SelectedPrimaryFeature != null && this.SelectedSecondaryFeature != null && this.SelectedGageAxis != null)
            {
                this.CanAddPOI = true;
                // With no points of interest, creation is allowed only in max/min mode. For
                // example, zero points with ReportMaxMin false gives CanCreate false.
                if ((this.PointOfInterestItems.Count <= 0) && !this.ReportMaxMin)
                {
                    this.CanCreate = false;
                }
                else
                {
                    IEnumerator<ManagedPointOfInterest> enumerator = this.PointOfInterestItems.GetEnumerator();
                    try
                    {
                        while (enumerator.MoveNext())
                        {
                            // Any point whose GageDistance is empty blocks creation, and the early
                            // return leaves CanCreate false. An empty list in max/min mode skips
                            // the loop and reaches true.
                            if (enumerator.Current.GageDistance == "")
                            {
                                this.CanCreate = false;
                                return;
                            }
                        }
                    }
                    finally
                    {
                        if (enumerator != null)
                        {
                            enumerator.Dispose();
                        }
                    }
                    this.CanCreate = true;
                }
            }
            else
            {
                this.CanCreate = false;
                this.CanAddPOI = false;
            }
        }
        
        [return: MarshalAs(UnmanagedType.U1)]
        private bool testCurvesMinMaxOnly()
        {
            // The curve checks apply only to max/min reporting with no points of interest, and
            // every other case passes.
            if (this.ReportMaxMin && (this.PointOfInterestItems.Count <= 0))
            {
                // The cached results are refreshed before they are read, so a stale
                // HasSimpleCurves is never tested.
#if NATIVE_HOST // left out: the curve checks are made by the host's native gage logic
                this.updateSimpleCurves();
#endif
                if (!this.HasSimpleCurves)
                {
                    MessageBox.Show(PcDmisShared.Properties.Resources.ThicknessGageNotSimpleCurve, "PC-DMIS");
                    return false;
                }
                // Smoothness is checked only after the curves pass as simple, so the user sees one
                // message at a time.
#if NATIVE_HOST // left out: the curve checks are made by the host's native gage logic
                this.updateOkSmoothness();
#endif
                if (!this.HasOkSmoothness)
                {
                    MessageBox.Show(PcDmisShared.Properties.Resources.ThicknessGageWavyCurve, "PC-DMIS");
                    return false;
                }
            }
            return true;
        }

        private void updateDirtyFlag()
        {
            // Once the model is dirty it stays dirty, and the loop only promotes a clean model
            // when some point reports its own change.
            if (!this.isDirty)
            {
                IEnumerator<ManagedPointOfInterest> enumerator = this.PointOfInterestItems.GetEnumerator();
                try
                {
                    while (enumerator.MoveNext())
                    {
                        if (enumerator.Current.IsDirty)
                        {
                            this.isDirty = true;
                            break;
                        }
                    }
                }
                finally
                {
                    if (enumerator != null)
                    {
                        enumerator.Dispose();
                    }
                }
            }
        }

        private void onDelete(object index)
        {
            // A delete is marked as a change before the list changes, so the flag is set even if
            // the removal fails.
            this.isDirty = true;
            this.deletePointOfInterest(index);
            this.refreshUIForPointsOfInterest();
            // Controls are recomputed last because CanCreate depends on the point count after the
            // delete.
            this.updateControls();
        }

        public void ReleaseManagedState()
        {
        }

        /// <summary>
        /// This attribute lets the finally blocks run even when the native code raises a
        /// corrupted-state exception.
        /// </summary>
        [HandleProcessCorruptedStateExceptions]
        protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
        {
            if (disposing)
            {
                // The nested finally blocks make sure each later release still happens when an
                // earlier one throws.
                try
                {
                    this.ReleaseManagedState();
                }
                finally
                {
                    try
                    {
                        this.propertyChangedRegister.Dispose();
                    }
                    finally
                    {
                        this.nativeLayer.Dispose();
                    }
                }
            }
        }

        /// <summary>
        /// Calling Dispose(true) here and suppressing finalization means the native resources are
        /// released only through this path.
        /// </summary>
        public sealed override void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }
    }
}

namespace CrtImplementationDetails
{
    using System;
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.ConstrainedExecution;
    using System.Security;
    using System.Threading;

    /// <summary>
    /// The handlers are kept in a stack, so they run in reverse order of registration when the
    /// domain unloads or the process exits.
    /// </summary>
    internal class ModuleUninitializer : Stack
    {
        // Fields
        private static object @lock;
        internal static ModuleUninitializer _ModuleUninitializer;

        // Methods
        [SecuritySafeCritical]
        internal void AddHandler(EventHandler handler)
        {
            bool lockTaken = false;
            // Constrained regions prepare the code ahead of time, so the lock release in finally
            // cannot fail for lack of JIT or memory.
            RuntimeHelpers.PrepareConstrainedRegions();
            try
            {
                RuntimeHelpers.PrepareConstrainedRegions();
                Monitor.Enter(@lock, ref lockTaken);
                // Preparing the delegate at registration means it can be called inside the
                // constrained unload path without JIT.
                RuntimeHelpers.PrepareDelegate(handler);
                base.Push(handler);
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(@lock);
                }
            }
        }

        // Constructors
        [SecurityCritical]
        static ModuleUninitializer()
        {
            @lock = new object();
            // The lock is created before the instance because the constructor subscribes to events
            // whose handler takes this lock.
            _ModuleUninitializer = new ModuleUninitializer();
        }

        [SecuritySafeCritical]
        private ModuleUninitializer()
        {
            EventHandler handler = new EventHandler(this.SingletonDomainUnload);
            // The same handler is attached to both events, so a process exit runs the registered
            // callbacks too.
            AppDomain.CurrentDomain.DomainUnload += handler;
            AppDomain.CurrentDomain.ProcessExit += handler;
        }

        [SecurityCritical, PrePrepareMethod]
        private void SingletonDomainUnload(object source, EventArgs arguments)
        {
            bool lockTaken = false;
            RuntimeHelpers.PrepareConstrainedRegions();
            try
            {
                RuntimeHelpers.PrepareConstrainedRegions();
                // The lock is held for the whole run, so a handler that calls AddHandler on
                // another thread blocks until all handlers finish.
                Monitor.Enter(@lock, ref lockTaken);
                IEnumerator enumerator = base.GetEnumerator();

                try
                {
                    // If a handler throws, the loop stops and the remaining handlers do not run.
                    while (enumerator.MoveNext())
                    {
                        ((EventHandler)enumerator.Current)(source, arguments);
                    }
                }
                finally
                {
                    IDisposable disposable = enumerator as IDisposable;
                    if (disposable != null)
                    {
                        disposable.Dispose();
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    Monitor.Exit(@lock);
                }
            }
        }
    }
}

namespace PcDmisViewModels
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    public enum CommandExecutionStatus
    {
        CommandDefault,
        CommandExecuting,
        CommandExecuted,
        CommandPassed,
        CommandFailed,
        CommandSkipped,
        CommandMarked,
        CommandInvalid
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal delegate bool DeleteTreeView(ulong hTreeItem);

    public enum GraphElementStatus
    {
        Show,
        Hide,
        PartiallyHidden
    }

    public interface IPcDmisModalViewModel : IPcDmisViewModel
    {
        bool ModalResult { [return: MarshalAs(UnmanagedType.U1)] get; [param: MarshalAs(UnmanagedType.U1)] set; }
    }

    public interface IPcDmisViewModel
    {
        Action CloseWindow { get; set; }
        RelayCommand CancelCommand { get; }

        unsafe PcDmisPresentationLayerBase* getPresentationBase();
    }

    public interface IPcDmisViewModelWithHook : IPcDmisViewModel
    {
        nint hwndSourceHook(int msg, nint wParam, nint lParam);
    }

    /// <summary>
    /// Size 0x10 matches the native object's layout, and the struct is opaque, with managed code
    /// only holding a pointer to it.
    /// </summary>
    [NativeCppClass, StructLayout(LayoutKind.Sequential, Size=0x10)]
    public struct NativePropertyChangedEventHandler
    {
    }

    public enum markstatus
    {
        Marked,
        Unmarked,
        PartiallyMarked
    }
}

namespace Presentation
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// These empty structs only stand for native classes of 0x48 bytes, so managed code must never
    /// read their fields.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct IAddCommandsListPresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct IAssociateCadElementsPresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct IAutoInsertMovesOmplPresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct IAutoInsertMovesOmplResultsPresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct IAutoInsertMovesPresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct IAutoWristPresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct ICrossSectionFloatingBarPresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct IDynamicInspectionPresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct IFileHeaderPresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct IIgnoreRotaryTablePresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct IMSESelectionModeLabelPresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct IMachineSetupPresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct IMovePointPresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct IOCRAdvancedAnalyzerPreviewPresentationLogic
    {
    }
}

[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Size=0x10),
 System.Runtime.CompilerServices.NativeCppClass,
 System.Runtime.CompilerServices.UnsafeValueType]
public struct tagRECT
{
}
