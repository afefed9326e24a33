/*
 * Backs a modal window that edits three origin coordinates, XOrigin, YOrigin and ZOrigin, using a
 * native presentation object held in a TemperatureCompensationOriginNativeContainer. Each
 * coordinate setter stores the value and raises PropertyChanged only when the value changed.
 * onCancel clears ModalResult and calls CloseWindow. Dispose releases the property-changed
 * registration before the native container.
 */
using System;
using Presentation;
using System.Windows.Threading;
using PcDmisShared.Extensions;
using PcDmisShared;
using PcDmisShared.Commands;

namespace PcDmisViewModels
{
    public class TemperatureCompensationOriginViewModel : ViewModelBase, IPcDmisViewModelWithHook, IPcDmisModalViewModel, IDisposable
    {
        private readonly unsafe TemperatureCompensationOriginNativeContainer nativeLayer;

        private unsafe readonly NativePropertyChangedContainer propertyChangedRegister;

        private Action closeWindow;

        private RelayCommand okCommand;

        private RelayCommand cancelCommand;

        private bool modalResult = false;

        private double xOrigin;

        private double yOrigin;
        
        private double zOrigin;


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

        public unsafe virtual PcDmisPresentationLayerBase* getPresentationBase()
        {
            // Casts the stored interface pointer to the base type via GetPointer, which performs
            // no disposed check, so the pointer is still returned after Dispose.
            return (PcDmisPresentationLayerBase*)nativeLayer.GetPointer();
        }

        public virtual IntPtr hwndSourceHook(int msg, IntPtr wParam, IntPtr lParam)
        {
            // Keeps this view model reachable until the hook returns; the hook returns zero for
            // every message.
            IntPtr result = new IntPtr(0);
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
        
        public double XOrigin
        {
            get
            {
                return xOrigin;
            }

            set
            {
                // Uses exact double equality, so setting 1.5 over 1.5 raises nothing. NaN never
                // equals itself, so assigning NaN raises PropertyChanged every time. 0.0 and -0.0
                // compare equal, so switching between them raises nothing. YOrigin and ZOrigin
                // behave the same way.
                bool isSame = ( xOrigin == value );
                xOrigin = value;

                if( isSame == false )
                {
                    RaisePropertyChanged("XOrigin");
                }
            }
        }

        public double YOrigin
        {
            get
            {
                return yOrigin;
            }

            set
            {
                bool isSame = ( yOrigin == value );
                yOrigin = value;

                if( isSame == false )
                {
                    RaisePropertyChanged("YOrigin");
                }
            }
        }

        public double ZOrigin
        {
            get
            {
                return zOrigin;
            }

            set
            {
                bool isSame = ( zOrigin == value );
                zOrigin = value;

                if( isSame == false )
                {
                    RaisePropertyChanged("ZOrigin");
                }
            }
        }

        private void onCancel()
        {
            // ModalResult reads false before the window closes; CloseWindow must already be
            // assigned, since invoking a null delegate throws NullReferenceException.
            ModalResult = false;
            CloseWindow();
        }

        public void ReleaseManagedResources()
        {
        }

        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {
                // The nested finally blocks make the property-changed registration and then the
                // native container dispose even if an earlier step throws; with disposing false
                // nothing happens.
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
