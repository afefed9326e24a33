namespace PcDmisViewModels
{
    using System;
    using Cannoli.v5_0.Base.ViewModels.Raw;
    using Cannoli.v5_0.Base.ViewModels.Raw;
    using PcDmisShared;
    using PcDmisShared.Commands;
    using Presentation;

    /// <summary>
    /// Main ViewModel for display message box dialog
    /// </summary>
    public class MovePointViewModel : ViewModelBase, IPcDmisViewModelWithHook, IDisposable
    {
        private readonly MovePointNativeHandle nativeLayer;
        private readonly NativePropertyChangedContainer propertyChangedRegister;
        private RelayCommand okCommand;
        private RelayCommand cancelCommand;
        private RelayCommand readPositionCommand;
 
        /// <summary>
        /// Gets or sets a method used for closing the dialog box associated with this view model
        /// </summary>
        public virtual Action CloseWindow { get; set; }

        /// <summary>
        /// Gets a pointer to native presenter logic object
        /// </summary>
        /// <returns> Returns pointer to native presenter logic base object</returns>
        public virtual unsafe PcDmisPresentationLayerBase* getPresentationBase()
        {
            // GetNativePointer does not make the disposed check that op_MemberSelection makes. The
            // result must not be used once this view model is disposed.
            return (PcDmisPresentationLayerBase*)this.nativeLayer.GetNativePointer();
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

        /// <summary>
        /// Command for OK button
        /// </summary>
        public RelayCommand OkCommand
        {
            get
            {
                return this.okCommand;
            }
        }

        /// <summary>
        /// Gets command that is called when the "Cancel" button is clicked
        /// </summary>
        public virtual RelayCommand CancelCommand
        {
            get
            {
                return this.cancelCommand;
            }
        }

        /// <summary>
        /// Command for ReadPosition button
        /// </summary>
        public RelayCommand ReadPositionCommand
        {
            get
            {
                return this.readPositionCommand;
            }
        }

        /// <summary>
        /// Function that raises property changed for all XYZ properties
        /// </summary>
        private void RaisePropertyChangedXYZ()
        {
            // The names are passed as strings, so renaming a bound property means changing this
            // list as well.
            this.RaisePropertyChanged("X");
            this.RaisePropertyChanged("Y");
            this.RaisePropertyChanged("Z");
        }

        /// <summary>
        /// Releases resources held by this view model
        /// </summary>
        public void ReleaseResources()
        {
        }

        /// <summary>
        /// Releases the view model and its native objects
        /// </summary>
        /// <param name="disposing">true when called from Dispose</param>
        protected virtual void Dispose(bool disposing)
        {
            // Each step runs even if an earlier one throws, and the native handle is released
            // last. If two steps throw, the later exception replaces the earlier one.
            if (disposing)
            {
                try
                {
                    this.ReleaseResources();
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
        /// Releases the view model and its native objects
        /// </summary>
        public sealed override void Dispose()
        {
            // SuppressFinalize stops finalization for this object once it has been released
            // explicitly.
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }
    }
}
