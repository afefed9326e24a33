/*
 * Backs a modal dialog where the user chooses a folder and ticks parameter files in a list of
 * rows, and exposes OK, cancel and folder-selection commands. Assigning the folder rebuilds the
 * rows. The private select-all and unselect-all handlers set every row's flag and then raise
 * ParameterFiles. The native presentation logic sits in an OfflineExecutionTimeNativeContainer.
 * Dispose releases managed state first, then the property-changed registration, then that
 * container.
 */
using System;
using System.Collections.ObjectModel;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;
using Presentation;
using PcDmisShared;
using PcDmisShared.Commands;
using PcDmisShared.Properties;
using Cannoli.v5_0.Base.ViewModels.Raw;

namespace PcDmisViewModels.OfflineExecutionTime;

public partial class OfflineExecutionTimeViewModel : ViewModelBase, IPcDmisViewModelWithHook, IPcDmisModalViewModel, IDisposable
{
	/// <summary>
	/// One selectable row in the parameter-file list. The selection setter raises a change
	/// notification; the file-name setter does not.
	/// </summary>
	public class ParameterFile : ViewModelBase
	{
		private string fileName;

		private bool isSelected;

		public string FileName
		{
			get
			{
				return fileName;
			}
			set
			{
				fileName = value;
			}
		}

		public bool IsSelected
		{
			// U1 marshals the flag as a single byte when it crosses into native code, instead of
			// the default four-byte Win32 BOOL.
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return isSelected;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				isSelected = value;
				// Raised on every assignment, even when the value is unchanged, so select-all
				// notifies rows that were already ticked.
				RaisePropertyChanged("IsSelected");
			}
		}
	}

	private readonly OfflineExecutionTimeNativeContainer nativeLayer;

	private readonly NativePropertyChangedContainer propertyChangedRegister;

	private RelayCommand okCommand;

	private RelayCommand cancelCommand;

	private RelayCommand selectParameterFilesFolderCommand;

	private RelayCommand selectAllParameterFilesCommand;

	private RelayCommand unselectAllParameterFilesCommand;

	private ObservableCollection<ParameterFile> parameterFiles;

	private string parameterFileFolder;

	private Action closeWindow;

	private bool modalResult;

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
	/// GetNativePointer checks no disposal state, so this does not throw after disposal. The cast
	/// only reinterprets the pointer and makes no runtime check.
	/// </summary>
	public virtual unsafe PcDmisPresentationLayerBase* getPresentationBase()
	{
		return (PcDmisPresentationLayerBase*)nativeLayer.GetNativePointer();
	}

	public virtual RelayCommand CancelCommand => cancelCommand;

	public RelayCommand OkCommand => okCommand;

	public RelayCommand SelectParameterFilesFolderCommand => selectParameterFilesFolderCommand;

	/// <summary>
	/// Returns zero for every message and never reads msg, wParam or lParam. GC.KeepAlive keeps
	/// this object reachable until the call returns.
	/// </summary>
	public virtual IntPtr hwndSourceHook(int msg, IntPtr wParam, IntPtr lParam)
	{
		IntPtr result = new IntPtr(0);
		GC.KeepAlive(this);
		return result;
	}

	/// <summary>
	/// A null folder is replaced by the default resource text on first read.
	/// </summary>
	public string ParameterFileFolder
	{
		// The default is stored in the field, so later reads skip the resource. Swapping in the
		// default raises no change notification.
		get
		{
			if (parameterFileFolder == null)
			{
				parameterFileFolder = Resources.GarrolorDefault;
			}
			GC.KeepAlive(this);
			return parameterFileFolder;
		}
		set
		{
			// Setting the folder lists its files, none of them ticked.
			parameterFileFolder = value;
			fillParameterFiles();
			RaisePropertyChanged("ParameterFileFolder");
		}
	}

	/// <summary>
	/// Each row notifies its own selection change; the whole collection property is also raised
	/// afterwards. An empty list just raises the
	/// notification.
	/// </summary>
	private void onSelectAllParameterFiles()
	{
		foreach (ParameterFile parameterFile in parameterFiles)
		{
			parameterFile.IsSelected = true;
		}
		RaisePropertyChanged("ParameterFiles");
	}

	private void onUnselectAllParameterFiles()
	{
		foreach (ParameterFile parameterFile in parameterFiles)
		{
			parameterFile.IsSelected = false;
		}
		RaisePropertyChanged("ParameterFiles");
	}

	public void ReleaseManaged()
	{
	}

    /// <summary>
    /// Nothing is released when disposing is false. The nested finally blocks make each later step
    /// run even if an earlier one throws: if ReleaseManaged throws, the register and the native
    /// container are still disposed.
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
    /// Sealed, so subclasses change cleanup through the protected Dispose(bool).
    /// </summary>
    public sealed override void Dispose()
	{
		Dispose(disposing: true);
		GC.SuppressFinalize(this);
		GC.KeepAlive(this);
	}
}
