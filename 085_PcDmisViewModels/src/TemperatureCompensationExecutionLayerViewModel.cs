/*
 * A modal dialog view model over a NativeTemperatureCompensationContainer. It exposes OK and
 * Cancel commands, a ModalResult flag, a CloseWindow action supplied by the caller, and the native
 * layer as a presentation base. Dispose(true) tears down the property-changed registration and
 * then the native container.
 */
using System;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;
using PcDmisShared;
using PcDmisShared.Commands;
using Presentation;

namespace PcDmisViewModels
{
	public class TemperatureCompensationExecutionLayerViewModel : ViewModelBase, IPcDmisViewModelWithHook, IPcDmisModalViewModel, IDisposable
	{
		private readonly NativeTemperatureCompensationContainer nativeLayer;

		private readonly NativePropertyChangedContainer propertyChangedRegister;

		private RelayCommand okCommand;

		private RelayCommand cancelCommand;

		private Action closeHelper;

		private bool modalResult;

		private bool isScaleTemperatureEnabled;

		public virtual Action CloseWindow
		{
			get
			{
				return this.closeHelper;
			}
			set
			{
				this.closeHelper = value;
			}
		}

		/// <summary>
		/// The cast goes through get(), so it performs no disposed or null check on the native
		/// pointer.
		/// </summary>
		public virtual unsafe Presentation.PcDmisPresentationLayerBase* getPresentationBase()
		{
			return (Presentation.PcDmisPresentationLayerBase*)this.nativeLayer.@get();
		}

		/// <summary>
		/// This returns IntPtr zero for every message and never inspects msg, wParam or lParam.
		/// </summary>
		public virtual IntPtr hwndSourceHook(int msg, IntPtr wParam, IntPtr lParam)
		{
		    IntPtr result = new IntPtr(0);
		    GC.KeepAlive(this);
		    return result;
		}

		public virtual bool ModalResult
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return this.modalResult;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				this.modalResult = value;
			}
		}

		public unsafe RelayCommand OkCommand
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

		/// <summary>
		/// This property is read-only here, and no shown member assigns the field.
		/// </summary>
		public unsafe bool IsScaleTemperatureEnabled
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return this.isScaleTemperatureEnabled;
			}
		}

		private void onCancel()
		{
		}

		public void ReleaseResources()
		{
		}

		[HandleProcessCorruptedStateExceptions]
		protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
		{
			// With disposing false nothing is released here, so native cleanup depends on the
			// container's own Dispose.
			if (!disposing)
			{
				return;
			}
			// The nested finally blocks make sure the property-changed registration is disposed,
			// and then the native container, even if an earlier step throws. The native pointer is
			// therefore released last.
			try
			{
				this.ReleaseResources();
			}
			finally
			{
				try
				{
					((IDisposable)this.propertyChangedRegister).Dispose();
				}
				finally
				{
					((IDisposable)this.nativeLayer).Dispose();
				}
			}
		}

		public sealed override void Dispose()
		{
			this.Dispose(true);
			GC.SuppressFinalize(this);
			GC.KeepAlive(this);
		}
	}
}
