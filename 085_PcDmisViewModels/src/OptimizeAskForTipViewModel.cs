/*
 * Backs a modal dialog that lists tip names for a named feature and offers OK and cancel commands.
 * AvailableTips and FeatureName only store their values and raise no change notification. A new
 * collection assigned to AvailableTips is therefore not announced, though edits inside an
 * ObservableCollection still raise its own collection events. The native presentation logic sits
 * in an OptimizeAskForTipNativeContainer. getPresentationBase exposes its pointer, and Dispose
 * releases it after the property-changed registration.
 */
using System;
using System.Collections.ObjectModel;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;
using Presentation;
using PcDmisShared;
using Cannoli.v5_0.Base.ViewModels.Raw;
using PcDmisShared.Commands;

namespace PcDmisViewModels;

public class OptimizeAskForTipViewModel : ViewModelBase, IPcDmisViewModelWithHook, IPcDmisModalViewModel, IDisposable
{
	private readonly OptimizeAskForTipNativeContainer nativeLayer;

	private readonly NativePropertyChangedContainer propertyChangedRegister;

	private RelayCommand cancelCommand;

	private RelayCommand okCommand;

	private Action closeWindow;

	private bool modalResult;

	private ObservableCollection<string> availableTips;

	private string featureName;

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

	public virtual unsafe PcDmisPresentationLayerBase* getPresentationBase()
	{
		return (PcDmisPresentationLayerBase*)nativeLayer.GetNativePointer();
	}

	/// <summary>
	/// Returns zero for each message without reading the arguments. GC.KeepAlive holds this object
	/// alive through the call.
	/// </summary>
	public virtual IntPtr hwndSourceHook(int msg, IntPtr wParam, IntPtr lParam)
	{
	    IntPtr result = new IntPtr(0);
	    GC.KeepAlive(this);
	    return result;
	}

	public virtual RelayCommand CancelCommand => cancelCommand;

	public virtual RelayCommand OkCommand => okCommand;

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
	/// Replacing the collection raises no property notification, so bound views keep the old
	/// instance.
	/// </summary>
	public ObservableCollection<string> AvailableTips
	{
		get
		{
			return availableTips;
		}
		set
		{
			availableTips = value;
		}
	}

	public string FeatureName
	{
		get
		{
			return featureName;
		}
		set
		{
			featureName = value;
		}
	}

	public void ReleaseManaged()
	{
	}

    /// <summary>
    /// Nothing happens when disposing is false. Otherwise the nested finally blocks still dispose
    /// the register if ReleaseManaged throws, and still dispose the native container if the
    /// register throws.
    /// </summary>
    [HandleProcessCorruptedStateExceptions]
    protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
    {
        if (disposing)
        {
            try
            {
                ReleaseManaged();
            }
            finally
            {
                try
                {
                    propertyChangedRegister.Dispose();
                }
                finally
                {
                    nativeLayer.Dispose();
                }
            }
        }
    }

    /// <summary>
    /// Sealed, so subclasses change cleanup through the protected Dispose(bool). SuppressFinalize
    /// follows the finished cleanup.
    /// </summary>
    public sealed override void Dispose()
	{
		Dispose(disposing: true);
		GC.SuppressFinalize(this);
		GC.KeepAlive(this);
	}
}
