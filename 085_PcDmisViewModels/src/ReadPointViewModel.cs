/*
 * Backs a read-only dialog that shows a point's six theoretical values, X, Y, Z and I, J, K, plus
 * a polar-coordinate flag, with OK and cancel commands. Values reach the view only through
 * getters, because this class exposes no setters for them. The host supplies CloseWindow and
 * routes window messages through hwndSourceHook. getPresentationBase exposes the native object
 * held by the container. Dispose releases managed resources, then the property-change
 * registration, then the native container, each in the finally of the step before.
 */
using Cannoli.v5_0.Base.ViewModels.Raw; // for NotifyPropertyObject
using PcDmisShared;
using PcDmisShared.Commands;
using Presentation;
using System;
using System.Runtime.ExceptionServices;
using PcDmisShared.Properties;
using System.Windows.Interop;

namespace PcDmisViewModels
{
    public partial class ReadPointViewModel : ViewModelBase, IPcDmisViewModelWithHook
    {
        #region Fields
        /// <summary>
        /// Exposed through OkCommand; the view binds to the property, not the field.
        /// </summary>
        private RelayCommand okCommand;
        private RelayCommand cancelCommand;

        private Action closeWindow;

        /// <summary>
        /// Theoretical X, Y and Z values, readable through TheoX, TheoY and TheoZ; none of the
        /// getters raise change notifications.
        /// </summary>
        double theoX;
        double theoY;
        double theoZ;

        /// <summary>
        /// Theoretical I, J and K values, paired with the X, Y and Z fields above and exposed the
        /// same read-only way.
        /// </summary>
        double theoI;
        double theoJ;
        double theoK;

        /// <summary>
        /// Tells the view which coordinate system the six values are expressed in; read through
        /// IsPolarCoordinateSystem.
        /// </summary>
        bool isPolarCoordinateSystem;

        /// <summary>
        /// Disposed before nativeLayer, so property-change hooks are detached while the native
        /// object still exists.
        /// </summary>
        private readonly NativePropertyChangedContainer propertyChangedRegister;

        private readonly ReadPointNativeContainer nativeLayer;
        #endregion
        // --------------------------------------------------------------------------------
        #region Methods
        public virtual Action CloseWindow
        {
            get
            {
                return this.closeWindow;
            }

            set
            {
                this.closeWindow = value;
            }
        }

        /// <summary>
        /// Returns the container's pointer through the unchecked getter, cast to the shared
        /// presentation base; no disposed check happens here.
        /// </summary>
        public unsafe virtual PcDmisPresentationLayerBase* getPresentationBase()
        {
            return (PcDmisPresentationLayerBase*)this.nativeLayer.GetNativePointer();
        }

        /// <summary>
        /// Handles no window message and always returns zero.
        /// </summary>
        public virtual IntPtr hwndSourceHook(int msg, IntPtr wParam, IntPtr lParam)
        {
            IntPtr result = new IntPtr(0);
            // Keeps the view model reachable until the hook returns, so the GC cannot finalize it
            // while native code is inside the call.
            GC.KeepAlive(this);
            return result;
        }

        #endregion
        // --------------------------------------------------------------------------------
        #region Properties
        public virtual RelayCommand OkCommand
        {
            get
            {
                return this.okCommand;
            }
        }

        public virtual RelayCommand CancelCommand
        {
            get
            {
                return this.cancelCommand;
            }
        }

        public double TheoX
        {
            get
            {
                return this.theoX;
            }
        }

        public double TheoY
        {
            get
            {
                return this.theoY;
            }
        }

        public double TheoZ
        {
            get
            {
                return this.theoZ;
            }
        }

        public double TheoI
        {
            get
            {
                return this.theoI;
            }
        }

        public double TheoJ
        {
            get
            {
                return this.theoJ;
            }
        }

        public double TheoK
        {
            get
            {
                return this.theoK;
            }
        }

        /// <summary>
        /// A getter only; binding code reads it but cannot change it through this property.
        /// </summary>
        public bool IsPolarCoordinateSystem
        {
            get
            {
                return this.isPolarCoordinateSystem;
            }
        }

        #endregion
    }

    public partial class ReadPointViewModel
    {
        // -------------------------------------------------------------------------------- 
        #region Finalizers
        public void ReleaseManagedResources()
        {
        }

        [HandleProcessCorruptedStateExceptions]
        protected virtual void Dispose(bool disposing)
        {
            // Cleanup runs only for explicit disposal. Nested finally blocks guarantee the
            // registration and then the native container are disposed even when an earlier step
            // throws.
            if (disposing)
            {
                try
                {
                    this.ReleaseManagedResources();
                }
                finally
                {
                    try
                    {
                        this.propertyChangedRegister.Dispose();
                    }
                    finally
                    {
                        try
                        {
                            this.nativeLayer.Dispose();
                        }
                        finally
                        {
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Sealed, so subclasses hook in through Dispose(bool). SuppressFinalize skips finalization
        /// after explicit cleanup, and KeepAlive holds the object until the native release has
        /// finished.
        /// </summary>
        public override sealed void Dispose()
        {
            this.Dispose(true);

            GC.SuppressFinalize(this);

            GC.KeepAlive(this);
        }

        #endregion
    }
}
