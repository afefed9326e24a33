/*
 * Wraps a native dynamic-inspection presentation-logic pointer in the same kind of disposable
 * container and pairs it with a modal view model. The view model exposes routine, file, product
 * and license details through read-only getters, a few settable options, and execute and cancel
 * commands. Cancel stores false in ModalResult before invoking CloseWindow, so whoever opened the
 * dialog can read the outcome after it closes. Disposal tears down the view model's resources, the
 * property-changed register and finally the container, which deletes the native pointer only once
 * when released through Dispose().
 */
using PcDmisShared;
using PcDmisShared.Commands;
using System;
using System.Runtime.CompilerServices;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;

namespace PcDmisViewModels
{
    public sealed partial class DynamicInspectionNativeContainer : IDisposable
    {
        /// <summary>
        /// Native pointer given to the constructor. A null value makes the container count as
        /// disposed immediately.
        /// </summary>
        private unsafe Presentation.IDynamicInspectionPresentationLogic* nativePointer;
        /// <summary>
        /// Volatile flag, set by ReleaseOnce before the native delete.
        /// </summary>
        private volatile bool isDisposed;
        public unsafe DynamicInspectionNativeContainer(Presentation.IDynamicInspectionPresentationLogic* inNativePointer)
        {
            this.nativePointer = inNativePointer;
        }

        /// <summary>
        /// Checking and then setting the flag before DeleteNativePointer means repeated
        /// Dispose(true) calls perform the delete only once.
        /// </summary>
        private void ReleaseOnce()
        {
            if (!isDisposed)
            {
                isDisposed = true;
                DeleteNativePointer();
            }
        }

        /// <summary>
        /// Throws ObjectDisposedException whenever IsDisposed is true; otherwise it returns the
        /// pointer for member access.
        /// </summary>
        [SpecialName]
        public unsafe Presentation.IDynamicInspectionPresentationLogic* op_MemberSelection()
        {
            if (IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }

            return nativePointer;
        }

        /// <summary>
        /// One-byte bool: true when released or when the pointer is null.
        /// </summary>
        [return: MarshalAs(UnmanagedType.U1)]
        public unsafe bool IsDisposed()
        {
            return isDisposed || nativePointer == null;
        }

        public void TryNotDisposed()
        {
            if (IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
        }

        /// <summary>
        /// Returns the raw field with no disposal check, so it can be null.
        /// </summary>
        public unsafe Presentation.IDynamicInspectionPresentationLogic* GetDynamicInspectionPointer()
        {
            return nativePointer;
        }

        /// <summary>
        /// The disposing path uses the once-only guard. The other path calls DeleteNativePointer
        /// directly without touching the flag.
        /// </summary>
        [HandleProcessCorruptedStateExceptions]
        protected void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
        {
            if (disposing)
            {
                ReleaseOnce();
                return;
            }
            DeleteNativePointer();
        }

        /// <summary>
        /// SuppressFinalize stops finalization after an explicit dispose; KeepAlive holds this
        /// instance reachable until the call ends.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
    }

    public partial class DynamicInspectionViewModel : ViewModelBase, IPcDmisViewModelWithHook, IPcDmisModalViewModel, IDisposable
    {
        readonly DynamicInspectionNativeContainer nativeLayer;

        readonly NativePropertyChangedContainer propertyChangedRegister;

        private RelayCommand executeCommand;

        private RelayCommand cancelCommand;

        private Action closeWindow;

        private String entireRoutineKeyword;
        /// <summary>
        /// Outcome read after the modal window closes. onCancel stores false here before closing.
        /// </summary>
        private bool modalResult;
        private bool withAlignmentDependency;
        private bool markManualAlignmentFeatures;
        private int markMode;
        /// <summary>
        /// This is the only field whose setter raises change notification, and it does so only when
        /// the value actually changes.
        /// </summary>
        private int displayPanelIndex;
        private String dynamicInspectionFullFileName;
        private String miniRoutineFullFileName;
        private String routineName;
        private String routineLocation;
        private String companyName;
        private String productName;
        private String productVersion;
        private bool isFBMLicensed;
        private String selectedMiniRoutineName;
        private String executeMode;

        public virtual Action CloseWindow
        {
            get
            {
                return closeWindow;
            }
            set
            {
                closeWindow = value;
            }
        }
        /// <summary>
        /// Read and written with no PropertyChanged, so a bound view does not refresh when code
        /// sets it.
        /// </summary>
        public virtual bool ModalResult
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                return modalResult;
            }
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
                modalResult = value;
            }
        }

        /// <summary>
        /// Casts the interface pointer to the presentation-base pointer with no check and no
        /// disposal guard.
        /// </summary>
        public virtual unsafe Presentation.PcDmisPresentationLayerBase* getPresentationBase()
        {
            Presentation.PcDmisPresentationLayerBase* result = (Presentation.PcDmisPresentationLayerBase*)nativeLayer.GetDynamicInspectionPointer();
            return result;
        }

        /// <summary>
        /// These getters have no setters, so a binding can read the values but never write them
        /// back.
        /// </summary>
        public String RoutineLocation
        {
            get
            {
                return routineLocation;
            }
        }

        public String RoutineName
        {
            get
            {
                return routineName;
            }
        }

        public String MiniRoutineFullFileName
        {
            get
            {
                return miniRoutineFullFileName;
            }
        }

        public String DynamicInspectionFullFileName
        {
            get
            {
                return dynamicInspectionFullFileName;
            }
        }
        public String CompanyName
        {
            get
            {
                return companyName;
            }
        }
        public String ProductName
        {
            get
            {
                return productName;
            }
        }
        public String ProductVersion
        {
            get
            {
                return productVersion;
            }
        }
        /// <summary>
        /// Marshalled as a one-byte bool.
        /// </summary>
        public bool IsFBMLicensed
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                return isFBMLicensed;
            }
        }
        /// <summary>
        /// Two-way, but raises no PropertyChanged, so a bound view only sees code-side changes when
        /// it next reads the value.
        /// </summary>
        public bool WithAlignmentDependency
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                return withAlignmentDependency;
            }
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
                withAlignmentDependency = value;
            }
        }
        public bool MarkManualAlignmentFeatures
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                return markManualAlignmentFeatures;
            }
        }
        public int MarkMode
        {
            get
            {
                return markMode;
            }
        }
        /// <summary>
        /// The setter compares before storing. Setting 2 while the value is already 2 raises
        /// nothing; setting 3 stores 3 and raises "DisplayPanelIndex" once.
        /// </summary>
        public int DisplayPanelIndex
        {
            get
            {
                return displayPanelIndex;
            }
            set
            {
                if (displayPanelIndex != value)
                {
                    this.displayPanelIndex = value;
                    ((Cannoli.v5_0.Base.ViewModels.Raw.NotifyPropertyObject)(this)).RaisePropertyChanged("DisplayPanelIndex");
                }
            }
        }

        public RelayCommand ExecuteCommand
        {
            get
            {
                return this.executeCommand;
            }
        }
        public virtual RelayCommand CancelCommand
        {
            get
            {
                return this.cancelCommand;
            }
        }
        /// <summary>
        /// Write-only: the view pushes the selected name in, and there is no getter to read it
        /// back.
        /// </summary>
        public String SelectedMiniRoutineName
        {
            set
            {
                selectedMiniRoutineName = value;
            }
        }
        /// <summary>
        /// Write-only as well; the view supplies the mode string.
        /// </summary>
        public String ExecuteMode
        {
            set
            {
                executeMode = value;
            }
        }
        /// <summary>
        /// Returns zero for every message regardless of its arguments.
        /// </summary>
        public virtual IntPtr hwndSourceHook(int msg, IntPtr wParam, IntPtr lParam)
        {
            IntPtr result = new IntPtr(0);
            GC.KeepAlive(this);
            return result;
        }

        /// <summary>
        /// ModalResult is set to false first, so its value is already in place when CloseWindow
        /// runs and any close handling reads it. A null CloseWindow throws NullReferenceException.
        /// </summary>
        private void onCancel()
        {
            ModalResult = false;
            CloseWindow();
            GC.KeepAlive(this);
        }

        public void ReleaseDynamicInspectionResources()
        {
        }

        /// <summary>
        /// Same cleanup order as the other view models: resources, register, native container. Each
        /// step sits in a finally so later steps still run after a throw, and the last exception
        /// thrown wins. With disposing false, nothing is done.
        /// </summary>
        [HandleProcessCorruptedStateExceptions]
        protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
        {
            if (disposing)
            {
                try
                {
                    ReleaseDynamicInspectionResources();
                }
                finally
                {
                    try
                    {
                        propertyChangedRegister.Dispose();
                    }
                    finally
                    {
                       try
                        {
                            nativeLayer.Dispose();
                        }
                        finally
                        {
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Sealed; subclasses adjust cleanup through Dispose(bool).
        /// </summary>
        public sealed override void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
    }
}
