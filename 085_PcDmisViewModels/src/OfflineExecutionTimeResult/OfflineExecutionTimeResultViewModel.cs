/*
 * Backs a modal dialog that shows an offline execution-time result: the routine name, the
 * parameter-file folder path, the chosen parameter files, the calculation date and a time in a
 * selectable format. Changing the format index raises DisplayExecutioTime so the bound text
 * refreshes. The copy handler joins all these values into one labelled text block on the
 * clipboard. Most setters only store their value and raise nothing, so a value assigned after the
 * view has read it is not pushed to the view. Dispose releases managed state, then the
 * property-changed registration, then the native handle.
 */
using System;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;
using Presentation;
using PcDmisShared;
using PcDmisShared.Commands;
using PcDmisShared.Properties;
using Cannoli.v5_0.Base.ViewModels.Raw;
using System.Windows;

namespace PcDmisViewModels.OfflineExecutionTimeResult;

public partial class OfflineExecutionTimeResultViewModel : ViewModelBase, IPcDmisViewModelWithHook, IPcDmisModalViewModel, IDisposable
{
	/// <summary>
	/// Disposed last in Dispose. getPresentationBase reinterprets its pointer without any check.
	/// </summary>
	private readonly OfflineExecutionResultNativeHandle nativeLayer;

	private readonly NativePropertyChangedContainer propertyChangedRegister;

	private RelayCommand okCommand;

	private RelayCommand copyToClipboardCommand;

	private RelayCommand cancelCommand;

	private string selectedParameterFiles;

	private string routineName;

	private string calFilePath;

	private double executionTimeInSeconds;

	private string calculationDate;

	private int selectedTimeFormatIndex;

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

	public virtual unsafe PcDmisPresentationLayerBase* getPresentationBase()
	{
		return (PcDmisPresentationLayerBase*)nativeLayer.GetNativePointer();
	}

	public virtual RelayCommand CancelCommand => cancelCommand;

	public RelayCommand OkCommand => okCommand;

	public RelayCommand CopyToClipboardCommand => copyToClipboardCommand;

	/// <summary>
	/// Returns zero for every message and leaves the arguments unread.
	/// </summary>
	public virtual IntPtr hwndSourceHook(int msg, IntPtr wParam, IntPtr lParam)
	{
		IntPtr result = new IntPtr(0);
		GC.KeepAlive(this);
		return result;
	}

	public string SelectedParameterFiles
	{
		get
		{
			// A null value is replaced by the default resource text and stored, so later reads
			// skip this check. The setter raises no notification.
			if (selectedParameterFiles == null)
			{
				selectedParameterFiles = Resources.GarrolorDefault;
			}
			GC.KeepAlive(this);
			return selectedParameterFiles;
		}
		set
		{
			selectedParameterFiles = value;
		}
	}

	public string RoutineName
	{
		get
		{
			return routineName;
		}
		set
		{
			routineName = value;
		}
	}

	public string CalFilePath
	{
		get
		{
			return calFilePath;
		}
		set
		{
			calFilePath = value;
		}
	}

	/// <summary>
	/// Write-only and ignores the value; the displayed time is read from DisplayExecutioTime, which
	/// is raised under its own name when the format changes.
	/// </summary>
	public string ExecutionTime
	{
		set
		{
		}
	}

	public string CalculationDate
	{
		get
		{
			return calculationDate;
		}
		set
		{
			calculationDate = value;
		}
	}

	/// <summary>
	/// The index is stored as given, with no range check here.
	/// </summary>
	public int SelectedTimeFormatIndex
	{
		get
		{
			return selectedTimeFormatIndex;
		}
		set
		{
			selectedTimeFormatIndex = value;
			// The displayed time depends on the chosen format, so the binding on DisplayExecutioTime is
			// told to refresh.
			RaisePropertyChanged("DisplayExecutioTime");
		}
	}

	private void onCopyToClipboard()
	{
		// Builds labelled lines, each label separated from its value by two spaces, with blank
		// lines before the date and before the time. Fields are read directly, so a null field
		// adds nothing, because concatenation treats null as empty. The SelectedParameterFiles
		// getter would substitute the default instead.
		string clipstring = "";
		clipstring += Resources.OfflineExecutionTimeResults;
		clipstring += "\n";
		clipstring = clipstring + Resources.RoutineName + "  " + routineName;
		clipstring += "\n";
		// The calFilePath value is printed beside the parameter-files-folder label.
		clipstring = clipstring + Resources.ExecutionTimeParameterFilesFolder + "  " + calFilePath;
		clipstring += "\n";
		clipstring = clipstring + Resources.ParameterFileUsedInCalculating + "  " + selectedParameterFiles;
		clipstring += "\n\n";
		clipstring = clipstring + Resources.DateOfCalculation + "  " + calculationDate;
		clipstring += "\n\n";
		// Taken from DisplayExecutioTime rather than a stored field, so the copy shows whatever
		// that property returns at the moment of copying.
		clipstring = clipstring + Resources.ExpectedExecutionTime + "  " + DisplayExecutioTime;
		// The WPF clipboard needs an STA thread and throws if another process holds the clipboard
		// open.
		Clipboard.SetText(clipstring);
		GC.KeepAlive(this);
	}

	private void onCancel()
	{
	}

	public void ReleaseManaged()
	{
	}

    /// <summary>
    /// Works only when disposing is true. Each finally lets the next release run even if the
    /// previous step throws.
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
