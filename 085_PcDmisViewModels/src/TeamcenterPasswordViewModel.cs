/*
 * Backs a modal password window with a native presentation object held in a
 * TeamcenterPasswordNativeContainer. It exposes OK and Cancel commands, a ModalResult and a
 * CloseWindow callback to the view. getPresentationBase passes the native pointer on as the
 * presentation base. Dispose tears down the property-changed registration first and then the
 * native container.
 */
using System;
using Presentation;
using System.Windows;
using PcDmisShared;
using PcDmisShared.Commands;

namespace PcDmisViewModels
{
    public partial class TeamcenterPasswordViewModel : ViewModelBase, IPcDmisViewModelWithHook, IPcDmisModalViewModel, IDisposable
    {
        private readonly unsafe TeamcenterPasswordNativeContainer nativeLayer;

        private unsafe readonly NativePropertyChangedContainer propertyChangedRegister;

        private Action closeWindow;

        private RelayCommand okCommand;

        private RelayCommand cancelCommand;

        private RelayCommand deleteSelection;

        private bool modalResult = false;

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

        public unsafe virtual PcDmisPresentationLayerBase* getPresentationBase()
        {
            // Reads the pointer through GetPointer and casts it to the base type, so the stored
            // pointer comes back even after disposal, since GetPointer skips the disposed check.
            return (PcDmisPresentationLayerBase*)nativeLayer.GetPointer();
        }

        public virtual IntPtr hwndSourceHook(int msg, IntPtr wParam, IntPtr lParam)
        {
            IntPtr result = new IntPtr(0);
            // Keeps this view model reachable until the hook has run; the hook returns zero for
            // every message.
            GC.KeepAlive(this);
            return result;
        }

        public virtual RelayCommand CancelCommand
        {
            get
            {
                return cancelCommand;
            }
        }

        public virtual RelayCommand OkCommand
        {
            get
            {
                return okCommand;
            }
        }
        
        public virtual bool ModalResult
        {
            get
            {
                return modalResult;
            }

            set
            {
                modalResult = value;
            }
        }

        public void ReleaseManagedResources()
        {
        }

        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {
                // Each step sits in a finally, so the later steps still run if an earlier one
                // throws, and the native container is always disposed last; nothing happens when
                // disposing is false.
                try
                {
                    ReleaseManagedResources();
                }
                finally
                {
                    try
                    {
                        ((IDisposable)propertyChangedRegister).Dispose();
                    }
                    finally
                    {
                        nativeLayer.Dispose();
                    }
                }
            }
        }

        public sealed override void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }
    }
}
