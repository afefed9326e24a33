using System;
using System.Runtime.InteropServices;
using System.Windows;
using System.Windows.Interop;
using System.Windows.Media.Imaging;

internal static partial class ViewFactoryInterop
{
	/// <summary>
	/// Turns the value the native side holds back into the view model behind its GCHandle. The
	/// explicit cast does the same as GCHandle.FromIntPtr and throws if ptr is zero, so callers
	/// must pass a live handle. The null checks in the callers only cover a handle whose Target is
	/// null.
	/// </summary>
	internal unsafe static PcDmisViewModels.OVCWindowViewModel getOvcWindowViewModel(long ptr)
	{
		IntPtr handleAddress = new IntPtr(ptr);
		GCHandle gCHandle = (GCHandle)handleAddress;
		return (PcDmisViewModels.OVCWindowViewModel)gCHandle.Target;
	}

	/// <summary>
	/// Switches the laser only when the requested state differs from the current one, so repeated
	/// calls with the same value change nothing.
	/// </summary>
	internal static void setLaserStatus(long ptr, [MarshalAs(UnmanagedType.U1)] bool value)
	{
		PcDmisViewModels.OVCWindowViewModel ovcWindowViewModel = getOvcWindowViewModel(ptr);
		if (ovcWindowViewModel != null && ovcWindowViewModel.getLaserStatus() != value)
		{
			ovcWindowViewModel.setLaserState(value);
		}
	}

	internal static void setMessageBoxControlsVisibility(long ptr, [MarshalAs(UnmanagedType.U1)] bool value)
	{
		PcDmisViewModels.OVCWindowViewModel ovcWindowViewModel = getOvcWindowViewModel(ptr);
		if (ovcWindowViewModel != null)
		{
			ovcWindowViewModel.setMessageBoxControlsVisibility(value);
		}
	}

	internal static void setSnapShotParams(long ptr, [MarshalAs(UnmanagedType.U1)] bool value)
	{
		PcDmisViewModels.OVCWindowViewModel ovcWindowViewModel = getOvcWindowViewModel(ptr);
		if (ovcWindowViewModel != null)
		{
			ovcWindowViewModel.setSnapshotParams(value);
		}
	}

	internal static void setExecutionVisibility(long ptr, [MarshalAs(UnmanagedType.U1)] bool executionVisibility)
	{
		PcDmisViewModels.OVCWindowViewModel ovcWindowViewModel = getOvcWindowViewModel(ptr);
		if (ovcWindowViewModel != null)
		{
			ovcWindowViewModel.setExecutionVisibility(executionVisibility);
		}
	}

	internal static void setTheAngleForRotation(long ptr, double angle)
	{
		PcDmisViewModels.OVCWindowViewModel ovcWindowViewModel = getOvcWindowViewModel(ptr);
		if (ovcWindowViewModel != null)
		{
			ovcWindowViewModel.setRotationAngle(angle);
		}
	}

	internal static void setFontSize(long ptr, double fontSize)
	{
		PcDmisViewModels.OVCWindowViewModel ovcWindowViewModel = getOvcWindowViewModel(ptr);
		if (ovcWindowViewModel != null)
		{
			ovcWindowViewModel.setFontSize(fontSize);
		}
	}

	internal static void toggleWindowState(long ptr, [MarshalAs(UnmanagedType.U1)] bool fullScreen)
	{
		PcDmisViewModels.OVCWindowViewModel ovcWindowViewModel = getOvcWindowViewModel(ptr);
		if (ovcWindowViewModel != null)
		{
			ovcWindowViewModel.setFullScreen(fullScreen);
		}
	}

	internal static void setWdiStatus(long ptr, [MarshalAs(UnmanagedType.U1)] bool wdiStatus)
	{
		PcDmisViewModels.OVCWindowViewModel ovcWindowViewModel = getOvcWindowViewModel(ptr);
		if (ovcWindowViewModel != null)
		{
			ovcWindowViewModel.setWDIStatus(wdiStatus);
		}
	}

	internal static void setWdiNumber(long ptr, double number)
	{
		PcDmisViewModels.OVCWindowViewModel ovcWindowViewModel = getOvcWindowViewModel(ptr);
		if (ovcWindowViewModel != null)
		{
			ovcWindowViewModel.setWdiNumber(number);
		}
	}

	/// <summary>
	/// Returns 0.0 when no view model is attached. The focus-sensor getters below follow the same
	/// rule, so zero can mean either a real reading or no view.
	/// </summary>
	internal static double getWdiNumber(long ptr)
	{
		PcDmisViewModels.OVCWindowViewModel ovcWindowViewModel = getOvcWindowViewModel(ptr);
		double result;
		if (ovcWindowViewModel == null)
		{
			result = 0.0;
		}
		else
		{
			double wdiNumber = ovcWindowViewModel.getWdiNumber();
			result = wdiNumber;
		}
		return result;
	}

	/// <summary>
	/// Boolean getters return false when no view model is attached. The value crosses to native
	/// code as a single byte.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool getWdiStatus(long ptr)
	{
		PcDmisViewModels.OVCWindowViewModel ovcWindowViewModel = getOvcWindowViewModel(ptr);
		int result;
		if (ovcWindowViewModel == null)
		{
			result = 0;
		}
		else
		{
			bool wDIStatus = ovcWindowViewModel.getWDIStatus();
			result = ((wDIStatus ? 1 : 0) != 0) ? 1 : 0;
		}
		return (byte)result != 0;
	}

	internal static void setAngleVisibility(long ptr, [MarshalAs(UnmanagedType.U1)] bool angleVisibility)
	{
		PcDmisViewModels.OVCWindowViewModel ovcWindowViewModel = getOvcWindowViewModel(ptr);
		if (ovcWindowViewModel != null)
		{
			ovcWindowViewModel.setAngleVisibility(angleVisibility);
		}
	}

	internal static void setProbeTipVisibility(long ptr, [MarshalAs(UnmanagedType.U1)] bool probeTipVisibility)
	{
		PcDmisViewModels.OVCWindowViewModel ovcWindowViewModel = getOvcWindowViewModel(ptr);
		if (ovcWindowViewModel != null)
		{
			ovcWindowViewModel.setProbeTipVisibility(probeTipVisibility);
		}
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool getAngleVisibility(long ptr)
	{
		PcDmisViewModels.OVCWindowViewModel ovcWindowViewModel = getOvcWindowViewModel(ptr);
		int result;
		if (ovcWindowViewModel == null)
		{
			result = 0;
		}
		else
		{
			bool angleVisibility = ovcWindowViewModel.getAngleVisibility();
			result = ((angleVisibility ? 1 : 0) != 0) ? 1 : 0;
		}
		return (byte)result != 0;
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool getProbeTipVisibility(long ptr)
	{
		PcDmisViewModels.OVCWindowViewModel ovcWindowViewModel = getOvcWindowViewModel(ptr);
		int result;
		if (ovcWindowViewModel == null)
		{
			result = 0;
		}
		else
		{
			bool probeTipVisibility = ovcWindowViewModel.getProbeTipVisibility();
			result = ((probeTipVisibility ? 1 : 0) != 0) ? 1 : 0;
		}
		return (byte)result != 0;
	}

	/// <summary>
	/// Fills the caller's out-pointers from the view model. When there is no view model, the
	/// pointed-to values are left untouched, so callers should initialise them first.
	/// </summary>
	internal unsafe static void getAcquistionParams(long ptr, bool* laserState, int* laserGuide, double* rotationAngle, bool* wdiVisibility, bool* angleVisibility, bool* tipVisibility)
	{
		PcDmisViewModels.OVCWindowViewModel ovcWindowViewModel = getOvcWindowViewModel(ptr);
		if (ovcWindowViewModel != null)
		{
			ovcWindowViewModel.getAcquistionParams(laserState, laserGuide, rotationAngle, wdiVisibility, angleVisibility, tipVisibility);
		}
	}

	internal static void setAcquisitionParams(long ptr, [MarshalAs(UnmanagedType.U1)] bool laserState, int laserGuide, double rotationAngle, [MarshalAs(UnmanagedType.U1)] bool wdiVisibility, [MarshalAs(UnmanagedType.U1)] bool angleVisibility, [MarshalAs(UnmanagedType.U1)] bool tipVisibility)
	{
		PcDmisViewModels.OVCWindowViewModel ovcWindowViewModel = getOvcWindowViewModel(ptr);
		if (ovcWindowViewModel != null)
		{
			ovcWindowViewModel.setAcquisitionParams(laserState, laserGuide, rotationAngle, wdiVisibility, angleVisibility, tipVisibility);
		}
	}

	internal static double getRotationAngle(long ptr)
	{
		PcDmisViewModels.OVCWindowViewModel ovcWindowViewModel = getOvcWindowViewModel(ptr);
		double result;
		if (ovcWindowViewModel == null)
		{
			result = 0.0;
		}
		else
		{
			double rotationAngle = ovcWindowViewModel.getRotationAngle();
			result = rotationAngle;
		}
		return result;
	}

	internal static double getFontSize(long ptr)
	{
		PcDmisViewModels.OVCWindowViewModel ovcWindowViewModel = getOvcWindowViewModel(ptr);
		double result;
		if (ovcWindowViewModel == null)
		{
			result = 0.0;
		}
		else
		{
			double fontSize = ovcWindowViewModel.getFontSize();
			result = fontSize;
		}
		return result;
	}

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	/// <summary>
	/// Returns null when there is no view model. Otherwise it returns the handle the view model
	/// keeps; ownership stays there.
	/// </summary>
	internal unsafe static HBITMAP__* getHBitMap(long ptr)
	{
		PcDmisViewModels.OVCWindowViewModel ovcWindowViewModel = getOvcWindowViewModel(ptr);
		if (ovcWindowViewModel == null)
		{
			return null;
		}
		return (HBITMAP__*)(void*)ovcWindowViewModel.getBitMapImageOVC().ToPointer();
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	/// <summary>
	/// Wraps a native bitmap in a frozen BitmapSource for the view. The WPF image is built from a
	/// copy of the pixels, so the HBITMAP stays with the caller, who still has to release it.
	/// </summary>
	internal unsafe static void setHBitMap(long ptr, HBITMAP__* hBitMap, [MarshalAs(UnmanagedType.U1)] bool isExecuting)
	{
		PcDmisViewModels.OVCWindowViewModel ovcWindowViewModel = getOvcWindowViewModel(ptr);
		if (ovcWindowViewModel != null)
		{
			BitmapSource bitmapSource = Imaging.CreateBitmapSourceFromHBitmap((IntPtr)hBitMap, IntPtr.Zero, Int32Rect.Empty, BitmapSizeOptions.FromEmptyOptions());
			// A frozen bitmap is read-only and can be used from threads other than the one that
			// created it. That lets the view pick it up without marshalling back to this thread.
			bitmapSource.Freeze();
			// The execution flag is set before the image is handed over, so the view already knows
			// the mode when the new frame arrives.
			if (isExecuting)
			{
				ovcWindowViewModel.setIsExecution();
			}
			ovcWindowViewModel.setBitmapImage(bitmapSource);
		}
	}
#endif

	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool getLaserStatus(long ptr)
	{
		PcDmisViewModels.OVCWindowViewModel ovcWindowViewModel = getOvcWindowViewModel(ptr);
		int result;
		if (ovcWindowViewModel == null)
		{
			result = 0;
		}
		else
		{
			bool laserStatus = ovcWindowViewModel.getLaserStatus();
			result = ((laserStatus ? 1 : 0) != 0) ? 1 : 0;
		}
		return (byte)result != 0;
	}

	/// <summary>
	/// Returns 0, the same value as guide off, when no view model is attached.
	/// </summary>
	internal static int getGuideStatus(long ptr)
	{
		PcDmisViewModels.OVCWindowViewModel ovcWindowViewModel = getOvcWindowViewModel(ptr);
		int result;
		if (ovcWindowViewModel == null)
		{
			result = 0;
		}
		else
		{
			int guideStatus = ovcWindowViewModel.getGuideStatus();
			result = guideStatus;
		}
		return result;
	}

	/// <summary>
	/// Guide values map as 0 for off, 1 for on, and any other value, negative ones included, for
	/// dynamic. A value equal to the current guide status does nothing.
	/// </summary>
	internal static void setGuideStatus(long ptr, int guideValue)
	{
		PcDmisViewModels.OVCWindowViewModel ovcWindowViewModel = getOvcWindowViewModel(ptr);
		if (ovcWindowViewModel != null && ovcWindowViewModel.getGuideStatus() != guideValue)
		{
			switch (guideValue)
			{
			case 0:
				ovcWindowViewModel.onLaserOffGuide();
				break;
			case 1:
				ovcWindowViewModel.onLaserOnGuide();
				break;
			default:
				ovcWindowViewModel.onLaserDynamicGuide();
				break;
			}
		}
	}

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	/// <summary>
	/// Passes the bitmap on to the view model and always returns null. Callers get no previous
	/// bitmap back from this call.
	/// </summary>
	internal unsafe static HBITMAP__* swapHBitMap(long ptr, HBITMAP__* bitmap)
	{
		PcDmisViewModels.OVCWindowViewModel ovcWindowViewModel = getOvcWindowViewModel(ptr);
		if (ovcWindowViewModel != null)
		{
			ovcWindowViewModel.setBitMapImageOVC((IntPtr)bitmap);
		}
		return null;
	}
#endif

	/// <summary>
	/// Clears every merged dictionary of the current WPF application, not just this factory's
	/// styles. Every open WPF window loses those resources.
	/// </summary>
	internal static void Unregister_Styles_From_Application()
	{
		Application.Current.Resources.MergedDictionaries.Clear();
	}

	/// <summary>
	/// Sets a process-wide setting, so it affects every view that reads the decimal count, not just
	/// one dialog.
	/// </summary>
	internal static void SetDecimalToShow(int numberDecimals)
	{
		PcDmisShared.PcDmisApplication.Instance.DecimalsToShow = numberDecimals;
	}

	internal static PcDmisViewModels.SummaryTreeViewModel getSummaryTreeViewModel(long ptr)
	{
		IntPtr handleAddress = new IntPtr(ptr);
		GCHandle gCHandle = GCHandle.FromIntPtr(handleAddress);
		return (PcDmisViewModels.SummaryTreeViewModel)gCHandle.Target;
	}

	/// <summary>
	/// Ends the managed side of a summary tree. The handle must not be used again after this call.
	/// </summary>
	internal static void releaseSummaryTreeViewModel(long ptr)
	{
		// The target is read before the handle is freed, because a freed GCHandle can no longer
		// hand out its Target.
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		IntPtr handleAddress = new IntPtr(ptr);
		GCHandle gCHandle = GCHandle.FromIntPtr(handleAddress);
		gCHandle.Free();
		// Dispose runs only when the handle still pointed at a model. The handle itself is freed
		// in either case.
		if (summaryTreeViewModel != null)
		{
			((IDisposable)summaryTreeViewModel).Dispose();
		}
	}

	internal static void setAllCommandsLoadStatus(long ptr, [MarshalAs(UnmanagedType.U1)] bool val)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel != null)
		{
			summaryTreeViewModel.setAllCommandsLoadStatus(val);
		}
	}

	internal static void setPartProgramExecutionSummaryView(long ptr, [MarshalAs(UnmanagedType.U1)] bool val)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel != null)
		{
			summaryTreeViewModel.setPartProgramExecutionSummaryView(val);
		}
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool getPartProgramExecutionSummaryView(long ptr)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel == null)
		{
			return false;
		}
		return summaryTreeViewModel.getPartProgramExecutionSummaryView();
	}

	internal static void autoResetExecution(long ptr)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel != null)
		{
			summaryTreeViewModel.autoResetExecution();
		}
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool deleteTreeViewItem(long ptr, ulong hItem)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel == null)
		{
			return false;
		}
		return summaryTreeViewModel.deleteTreeViewItem(hItem);
	}

	/// <summary>
	/// With forSelectedList set, the mark status is applied through the selected-items list instead
	/// of to the single item.
	/// </summary>
	internal static void setMarkStatus(long ptr, ulong hItem, [MarshalAs(UnmanagedType.U1)] bool status, [MarshalAs(UnmanagedType.U1)] bool forSelectedList)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel != null)
		{
			if (forSelectedList)
			{
				summaryTreeViewModel.setMarkStatusOnSelectedItems(hItem, status);
			}
			else
			{
				summaryTreeViewModel.setMarkStatus(hItem, status);
			}
		}
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool setItemData(long ptr, ulong hItem, ulong itemData)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel == null)
		{
			return false;
		}
		return summaryTreeViewModel.setItemData(hItem, itemData);
	}

	/// <summary>
	/// Tree getters return 0 as the "no item" handle when the model is missing.
	/// </summary>
	internal static ulong getItemData(long ptr, ulong hItem)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel == null)
		{
			return 0uL;
		}
		return summaryTreeViewModel.getItemData(hItem);
	}

	internal static ulong getParentItem(long ptr, ulong hItem)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel == null)
		{
			return 0uL;
		}
		return summaryTreeViewModel.getParentItem(hItem);
	}

	internal static ulong getPrevSiblingItem(long ptr, ulong hItem)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel == null)
		{
			return 0uL;
		}
		return summaryTreeViewModel.getPrevSiblingItem(hItem);
	}

	/// <summary>
	/// Returns 0 when the item has no next sibling, the same value as for a missing model.
	/// </summary>
	internal static ulong getNextSiblingItem(long ptr, ulong hItem)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel == null)
		{
			return 0uL;
		}
		PcDmisViewModels.SummaryTreeViewItem nextSibling = summaryTreeViewModel.getNextSiblingTreeItem(hItem);
		if (nextSibling != null)
		{
			return nextSibling.hItem;
		}
		return 0uL;
	}

	internal static ulong getChildItem(long ptr, ulong hItem)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel == null)
		{
			return 0uL;
		}
		return summaryTreeViewModel.getChildItem(hItem);
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool hasChildItem(long ptr, ulong hItem)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel == null)
		{
			return false;
		}
		return summaryTreeViewModel.hasChildItem(hItem);
	}

	internal static ulong getRootItem(long ptr)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel == null)
		{
			return 0uL;
		}
		return summaryTreeViewModel.getRootItem();
	}

	/// <summary>
	/// Returns 0 when nothing follows the item in visible order.
	/// </summary>
	internal static ulong getNextVisibleItem(long ptr, ulong hItem)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel == null)
		{
			return 0uL;
		}
		PcDmisViewModels.SummaryTreeViewItem nextVisible = summaryTreeViewModel.getNextVisibleTreeItem(hItem);
		if (nextVisible != null)
		{
			return nextVisible.hItem;
		}
		return 0uL;
	}

	internal static ulong getPrevVisibleItem(long ptr, ulong hItem)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel == null)
		{
			return 0uL;
		}
		return summaryTreeViewModel.getPrevVisibleItem(hItem);
	}

	internal static void expand(long ptr, [MarshalAs(UnmanagedType.U1)] bool collapse, ulong hItem)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel != null)
		{
			summaryTreeViewModel.expand(collapse, hItem);
		}
	}

	internal static void setLoopedItemStatus(long ptr, [MarshalAs(UnmanagedType.U1)] bool collapse, ulong hItem)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel != null)
		{
			summaryTreeViewModel.setLoopedItemStatus(collapse, hItem);
		}
	}

	internal static ulong getSelectedItem(long ptr)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel == null)
		{
			return 0uL;
		}
		return summaryTreeViewModel.getSelectedItem();
	}

	/// <summary>
	/// Selects the item with the second argument false. The dispatcher variant further down goes
	/// through selectItemByUIDispatcher instead.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool selectItem(long ptr, ulong hItem)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel == null)
		{
			return false;
		}
		return summaryTreeViewModel.selectItem(hItem, false);
	}

	internal static void deleteAllSummaryViewItems(long ptr)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel != null)
		{
			summaryTreeViewModel.deleteAllSummaryViewItems();
		}
	}

	internal static ulong getSelectedItemAtIndex(long ptr, int index)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel == null)
		{
			return 0uL;
		}
		return summaryTreeViewModel.getSelectedItemAtIndex(index);
	}

	/// <summary>
	/// Execution status is applied against the model's own SummaryElements collection.
	/// </summary>
	internal static void updateExecutionStatus(long ptr, ulong hItem, int status)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel != null)
		{
			summaryTreeViewModel.updateExecutionStatus(hItem, status, summaryTreeViewModel.SummaryElements);
		}
	}

	internal static ulong getOnDroppedItem(long ptr)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel == null)
		{
			return 0uL;
		}
		return summaryTreeViewModel.getOnDroppedItem();
	}

	internal static void setPeekWindowStatus(long ptr, [MarshalAs(UnmanagedType.U1)] bool status)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel != null)
		{
			summaryTreeViewModel.IsPeekWindowOn = status;
		}
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool getCommandSelectedStatus(long ptr, ulong hItem)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel == null)
		{
			return false;
		}
		return summaryTreeViewModel.getCommandSelectedStatus(hItem);
	}

	internal static void addToSelectedItemsList(long ptr, ulong hItem, [MarshalAs(UnmanagedType.U1)] bool addAtTheEnd, [MarshalAs(UnmanagedType.U1)] bool bringToView)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel != null)
		{
			summaryTreeViewModel.addToSelectedItemsList(hItem, addAtTheEnd, bringToView);
		}
	}

	internal static void setPartProgramInSummaryMode(long ptr, [MarshalAs(UnmanagedType.U1)] bool isInSummarMode)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel != null)
		{
			summaryTreeViewModel.IsPartProgramInSummaryMode = isInSummarMode;
		}
	}

	internal static void setDragState(long ptr, [MarshalAs(UnmanagedType.U1)] bool value)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel != null)
		{
			summaryTreeViewModel.setDragState(value);
		}
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool getDragState(long ptr)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel == null)
		{
			return false;
		}
		return summaryTreeViewModel.getDragState();
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool selectItemByUIDispatcher(long ptr, ulong hItem)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel == null)
		{
			return false;
		}
		return summaryTreeViewModel.selectItemByUIDispatcher(hItem);
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool deleteTreeViewItemFromPathOptimize(long ptr, ulong hItem)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel == null)
		{
			return false;
		}
		return summaryTreeViewModel.deleteTreeViewItemFromPathOptimize(hItem);
	}

	internal static void removeFromSelectedTreeViewItems(long ptr, int index)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel != null)
		{
			summaryTreeViewModel.removeFromSelectedTreeViewItems(index);
		}
	}

	internal static void removeSelectedTreeViewItems(long ptr)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel != null)
		{
			summaryTreeViewModel.removeSelectedTreeViewItems();
		}
	}

	internal static void updateGraphElement(long ptr, ulong hItem, [MarshalAs(UnmanagedType.U1)] bool isVisible)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel != null)
		{
			summaryTreeViewModel.updateGraphElement(hItem, isVisible);
		}
	}

	internal static ulong getHoveredItem(long ptr)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel == null)
		{
			return 0uL;
		}
		return summaryTreeViewModel.getHoveredItem();
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool getItemState(long ptr, ulong hItem)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel == null)
		{
			return false;
		}
		return summaryTreeViewModel.getItemState(hItem);
	}

	internal static void updateModeIcon(long ptr, ulong hItem)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel != null)
		{
			summaryTreeViewModel.updateModeIcon(hItem);
		}
	}

	internal static void setSelectBlock(long ptr, [MarshalAs(UnmanagedType.U1)] bool status)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel != null)
		{
			summaryTreeViewModel.setSelectBlock(status);
		}
	}

	internal static void setIgnoreSelectItem(long ptr, [MarshalAs(UnmanagedType.U1)] bool value)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel != null)
		{
			summaryTreeViewModel.setIgnoreSelectItem(value);
		}
	}

	internal static void setIgnoreBringToView(long ptr, [MarshalAs(UnmanagedType.U1)] bool value)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel != null)
		{
			summaryTreeViewModel.setIgnoreBringToView(value);
		}
	}

	internal static void updatePeekWindowStatus(long ptr)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel != null)
		{
			summaryTreeViewModel.updatePeekWindowStatus();
		}
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool isSearchTextBoxKeyBoardFocused(long ptr)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel == null)
		{
			return false;
		}
		return summaryTreeViewModel.isSearchTextBoxKeyBoardFocused();
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool isSearchOrFilterActive(long ptr, [MarshalAs(UnmanagedType.U1)] bool clearSearchOrFilter)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel == null)
		{
			return false;
		}
		return summaryTreeViewModel.isSearchOrFilterActive(clearSearchOrFilter);
	}

	internal static void handleLeftAndRightArrowForSearch(long ptr)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel != null)
		{
			summaryTreeViewModel.handleLeftAndRightArrowForSearch();
		}
	}

	internal static void saveTreeviewItemsBeforeExecution(long ptr)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel != null)
		{
			summaryTreeViewModel.saveTreeviewItemsBeforeExecution();
		}
	}

	internal static void closeContextMenuIfOpened(long ptr)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel != null)
		{
			summaryTreeViewModel.closeContextMenuIfOpened();
		}
	}

	/// <summary>
	/// A zero handle is treated as no item and gives false without asking the model.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool isParentTreeView(long ptr, ulong htreeItem)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel == null)
		{
			return false;
		}
		if (htreeItem != 0)
		{
			return summaryTreeViewModel.isParentTreeView(htreeItem);
		}
		return false;
	}

	/// <summary>
	/// Zero handles are ignored, so the colour update only reaches real items.
	/// </summary>
	internal static void updateItemForegroundColor(long ptr, ulong htreeItem, int isOutOfTol)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel != null && htreeItem != 0)
		{
			summaryTreeViewModel.updateItemForegroundColor(htreeItem, isOutOfTol);
		}
	}

	internal static void updateShowHideOnContextMenu(long ptr)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel != null)
		{
			summaryTreeViewModel.updateShowHideOnContextMenu();
		}
	}

	internal static void onPageUp(long ptr)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel != null)
		{
			summaryTreeViewModel.onPageUp();
		}
	}

	internal static void onPageDown(long ptr)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel != null)
		{
			summaryTreeViewModel.onPageDown();
		}
	}

	/// <summary>
	/// Reports items only once every command has loaded and the element list exists and is
	/// non-empty. A tree that is still loading reports false even if some elements are already
	/// present.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool areItemsAvailable(long ptr)
	{
		PcDmisViewModels.SummaryTreeViewModel summaryTreeViewModel = getSummaryTreeViewModel(ptr);
		if (summaryTreeViewModel == null)
		{
			return false;
		}
		if (summaryTreeViewModel.haveAllCommandsLoaded && summaryTreeViewModel.SummaryElements != null && summaryTreeViewModel.SummaryElements.Count > 0)
		{
			return true;
		}
		return false;
	}

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	/// <summary>
	/// Overloads taking a creator pointer ignore it and forward to the matching overload without
	/// it.
	/// </summary>
	internal unsafe static void SetUpdateMachineCaption(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, ATL.CString* _languageResourceISOString)
	{
		SetUpdateMachineCaption(_languageResourceISOString);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void SetFont(PcDmisViewFactory.PcDmisViewFactoryCreator* creator)
	{
		SetFont();
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void UnSetFont(PcDmisViewFactory.PcDmisViewFactoryCreator* creator)
	{
		UnSetFont();
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void Unregister_Styles_From_Application(PcDmisViewFactory.PcDmisViewFactoryCreator* creator)
	{
		Unregister_Styles_From_Application();
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void SetDecimalToShow(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, int numberDecimals)
	{
		SetDecimalToShow(numberDecimals);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static Presentation.PcDmisPresentationLayerBase* CreatePresentationView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, CDialog* dlg)
	{
		return CreatePresentationLayer(dlg);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.IMovePointPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.ITemperatureCompensationMachineLayerPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.IMachineSetupPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.IOptimizeAskForTipPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.ITemperatureCompensationExecutionLayerPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.ITemperatureCompensationRoutineLayerPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.IReadTemperaturePresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.IMSESelectionModeLabelPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.IAssociateCadElementsPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.IAutoInsertMovesPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.IAutoInsertMovesOmplPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.IAutoInsertMovesOmplResultsPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.ITeamcenterPasswordPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.ITemperatureCompensationOriginPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.IOCRAdvancedAnalyzerPreviewPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.IAutoWristPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.ISnapshotPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.IRad2DPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.ICrossSectionFloatingBarPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.IPortableScanningWidgetPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.IShoppingCartPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.IOCRWidgetPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.IThicknessGagePresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.IPeekWindowPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.IOVCWindowPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.IRGHSensorAngleOffsetsPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	/// <summary>
	/// Creates the summary tree inside the given native parent window and returns its window
	/// handle, not a dialog.
	/// </summary>
	internal unsafe static HWND__* CreateSummaryTreeView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, HWND__* parent, Presentation.ISummaryTreeViewPresentationLogic* context)
	{
		return CreateSummaryTreeView(parent, context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.ISimilarProbeComponentsPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.IProgressPiePresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.IAddCommandsListPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.IReadPointPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.IFileHeaderPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.IPrefixSuffixPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.IIgnoreRotaryTablePresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.IDynamicInspectionPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.IOfflineExecutionTimePresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static CDialog* CreateView(PcDmisViewFactory.PcDmisViewFactoryCreator* creator, Presentation.IOfflineExecutionTimeResultPresentationLogic* context)
	{
		return CreateView(context);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	/// <summary>
	/// Overloads taking a SummaryView pointer ignore it and use only ptr, the handle to the tree
	/// view model.
	/// </summary>
	internal unsafe static ulong addTreeViewItem(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, Presentation.SummaryTreeViewItem* addedItems)
	{
		return addTreeViewItem(ptr, addedItems);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static ulong addChildTreeViewItem(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, Presentation.SummaryTreeViewItem* addedItems)
	{
		return addChildTreeViewItem(ptr, addedItems);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void setAllCommandsLoadStatus(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, [MarshalAs(UnmanagedType.U1)] bool val)
	{
		setAllCommandsLoadStatus(ptr, val);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void setPartProgramExecutionSummaryView(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, [MarshalAs(UnmanagedType.U1)] bool val)
	{
		setPartProgramExecutionSummaryView(ptr, val);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool getPartProgramExecutionSummaryView(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr)
	{
		return getPartProgramExecutionSummaryView(ptr);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void autoResetExecution(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr)
	{
		autoResetExecution(ptr);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool deleteTreeViewItem(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, ulong hItem)
	{
		return deleteTreeViewItem(ptr, hItem);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool setItemData(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, ulong hItem, ulong itemData)
	{
		return setItemData(ptr, hItem, itemData);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static ulong getItemData(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, ulong hItem)
	{
		return getItemData(ptr, hItem);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static ulong getParentItem(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, ulong hItem)
	{
		return getParentItem(ptr, hItem);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static ulong getPrevSiblingItem(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, ulong hItem)
	{
		return getPrevSiblingItem(ptr, hItem);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static ulong getNextSiblingItem(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, ulong hItem)
	{
		return getNextSiblingItem(ptr, hItem);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static ulong getChildItem(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, ulong hItem)
	{
		return getChildItem(ptr, hItem);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool hasChildItem(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, ulong hItem)
	{
		return hasChildItem(ptr, hItem);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static ulong getRootItem(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr)
	{
		return getRootItem(ptr);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static ulong getNextVisibleItem(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, ulong hItem)
	{
		return getNextVisibleItem(ptr, hItem);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static ulong getPrevVisibleItem(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, ulong hItem)
	{
		return getPrevVisibleItem(ptr, hItem);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void expand(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, [MarshalAs(UnmanagedType.U1)] bool collapse, ulong hItem)
	{
		expand(ptr, collapse, hItem);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void setLoopedItemStatus(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, [MarshalAs(UnmanagedType.U1)] bool collapse, ulong hItem)
	{
		setLoopedItemStatus(ptr, collapse, hItem);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static ulong getSelectedItem(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr)
	{
		return getSelectedItem(ptr);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool selectItem(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, ulong hItem)
	{
		return selectItem(ptr, hItem);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void updateExecutionStatus(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, ulong hItem, int status)
	{
		updateExecutionStatus(ptr, hItem, status);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void setMarkStatus(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, ulong hItem, [MarshalAs(UnmanagedType.U1)] bool status, [MarshalAs(UnmanagedType.U1)] bool forSelectedList)
	{
		setMarkStatus(ptr, hItem, status, forSelectedList);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void deleteAllSummaryViewItems(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr)
	{
		deleteAllSummaryViewItems(ptr);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static ulong getOnDroppedItem(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr)
	{
		return getOnDroppedItem(ptr);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void setPeekWindowStatus(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, [MarshalAs(UnmanagedType.U1)] bool status)
	{
		setPeekWindowStatus(ptr, status);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void getSelectedItemsList(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, std.UInt64Vector* selectedItems)
	{
		getSelectedItemsList(ptr, selectedItems);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static ulong getSelectedItemAtIndex(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, int index)
	{
		return getSelectedItemAtIndex(ptr, index);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool getCommandSelectedStatus(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, ulong hItem)
	{
		return getCommandSelectedStatus(ptr, hItem);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void addToSelectedItemsList(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, ulong hItem, [MarshalAs(UnmanagedType.U1)] bool addAtTheEnd, [MarshalAs(UnmanagedType.U1)] bool bringToView)
	{
		addToSelectedItemsList(ptr, hItem, addAtTheEnd, bringToView);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool selectItemByUIDispatcher(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, ulong hItem)
	{
		return selectItemByUIDispatcher(ptr, hItem);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool deleteTreeViewItemFromPathOptimize(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, ulong hItem)
	{
		return deleteTreeViewItemFromPathOptimize(ptr, hItem);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void removeFromSelectedTreeViewItems(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, int index)
	{
		removeFromSelectedTreeViewItems(ptr, index);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void removeSelectedTreeViewItems(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr)
	{
		removeSelectedTreeViewItems(ptr);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void updateGraphElement(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, ulong hItem, [MarshalAs(UnmanagedType.U1)] bool isVisible)
	{
		updateGraphElement(ptr, hItem, isVisible);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static ulong getHoveredItem(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr)
	{
		return getHoveredItem(ptr);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool getItemState(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, ulong hItem)
	{
		return getItemState(ptr, hItem);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void updateModeIcon(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, ulong hItem)
	{
		updateModeIcon(ptr, hItem);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void setSelectBlock(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, [MarshalAs(UnmanagedType.U1)] bool status)
	{
		setSelectBlock(ptr, status);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void setPartProgramInSummaryMode(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, [MarshalAs(UnmanagedType.U1)] bool val)
	{
		setPartProgramInSummaryMode(ptr, val);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void setIgnoreSelectItem(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, [MarshalAs(UnmanagedType.U1)] bool status)
	{
		setIgnoreSelectItem(ptr, status);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void releaseSummaryTreeViewModel(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr)
	{
		releaseSummaryTreeViewModel(ptr);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void setIgnoreBringToView(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, [MarshalAs(UnmanagedType.U1)] bool status)
	{
		setIgnoreBringToView(ptr, status);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void updatePeekWindowStatus(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr)
	{
		updatePeekWindowStatus(ptr);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void handleTextCompositionEvent(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, std.NarrowString* character)
	{
		handleTextCompositionEvent(ptr, character);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool isSearchTextBoxKeyBoardFocused(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr)
	{
		return isSearchTextBoxKeyBoardFocused(ptr);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool isSearchOrFilterActive(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, [MarshalAs(UnmanagedType.U1)] bool clearSearchOrFilter)
	{
		return isSearchOrFilterActive(ptr, clearSearchOrFilter);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void handleLeftAndRightArrowForSearch(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr)
	{
		handleLeftAndRightArrowForSearch(ptr);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void saveTreeviewItemsBeforeExecution(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr)
	{
		saveTreeviewItemsBeforeExecution(ptr);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void closeContextMenuIfOpened(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr)
	{
		closeContextMenuIfOpened(ptr);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void updateItemForegroundColor(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, ulong hItem, int isOutOfTolerance)
	{
		updateItemForegroundColor(ptr, hItem, isOutOfTolerance);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void getCommandChildrenList(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, std.UInt64Vector* commandChildrenList, ulong hItem)
	{
		getCommandChildrenList(ptr, commandChildrenList, hItem);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void updateShowHideOnContextMenu(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr)
	{
		updateShowHideOnContextMenu(ptr);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool isParentTreeView(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, ulong hItem)
	{
		return isParentTreeView(ptr, hItem);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void setDragState(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr, [MarshalAs(UnmanagedType.U1)] bool val)
	{
		setDragState(ptr, val);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool getDragState(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr)
	{
		return getDragState(ptr);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void onPageUp(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr)
	{
		onPageUp(ptr);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void onPageDown(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr)
	{
		onPageDown(ptr);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool areItemsAvailable(SummaryViewHelper.summaryViewModel.SummaryView* view, long ptr)
	{
		return areItemsAvailable(ptr);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	/// <summary>
	/// Overloads taking an OVCWindow pointer ignore it and use only ptr, the handle to the camera
	/// view model.
	/// </summary>
	internal unsafe static HBITMAP__* swapHBitMap(OVCWindowHelper.ovcWindowViewModel.OVCWindow* window, long ptr, HBITMAP__* hBitMap)
	{
		return swapHBitMap(ptr, hBitMap);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void setHBitMap(OVCWindowHelper.ovcWindowViewModel.OVCWindow* window, long ptr, HBITMAP__* hBitMap, [MarshalAs(UnmanagedType.U1)] bool isExecuting)
	{
		setHBitMap(ptr, hBitMap, isExecuting);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void setLaserStatus(OVCWindowHelper.ovcWindowViewModel.OVCWindow* window, long ptr, [MarshalAs(UnmanagedType.U1)] bool value)
	{
		setLaserStatus(ptr, value);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void setGuideStatus(OVCWindowHelper.ovcWindowViewModel.OVCWindow* window, long ptr, int value)
	{
		setGuideStatus(ptr, value);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static int getGuideStatus(OVCWindowHelper.ovcWindowViewModel.OVCWindow* window, long ptr)
	{
		return getGuideStatus(ptr);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool getLaserStatus(OVCWindowHelper.ovcWindowViewModel.OVCWindow* window, long ptr)
	{
		return getLaserStatus(ptr);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void setTheAngleForRotation(OVCWindowHelper.ovcWindowViewModel.OVCWindow* window, long ptr, double angle)
	{
		setTheAngleForRotation(ptr, angle);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void setWdiStatus(OVCWindowHelper.ovcWindowViewModel.OVCWindow* window, long ptr, [MarshalAs(UnmanagedType.U1)] bool wdiVisibility)
	{
		setWdiStatus(ptr, wdiVisibility);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void setWdiNumber(OVCWindowHelper.ovcWindowViewModel.OVCWindow* window, long ptr, double number)
	{
		setWdiNumber(ptr, number);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static double getWdiNumber(OVCWindowHelper.ovcWindowViewModel.OVCWindow* window, long ptr)
	{
		return getWdiNumber(ptr);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool getWdiStatus(OVCWindowHelper.ovcWindowViewModel.OVCWindow* window, long ptr)
	{
		return getWdiStatus(ptr);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool getAngleVisibility(OVCWindowHelper.ovcWindowViewModel.OVCWindow* window, long ptr)
	{
		return getAngleVisibility(ptr);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void setAngleVisibility(OVCWindowHelper.ovcWindowViewModel.OVCWindow* window, long ptr, [MarshalAs(UnmanagedType.U1)] bool angleVisibility)
	{
		setAngleVisibility(ptr, angleVisibility);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void setProbeTipVisibility(OVCWindowHelper.ovcWindowViewModel.OVCWindow* window, long ptr, [MarshalAs(UnmanagedType.U1)] bool tipVisibility)
	{
		setProbeTipVisibility(ptr, tipVisibility);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool getProbeTipVisibility(OVCWindowHelper.ovcWindowViewModel.OVCWindow* window, long ptr)
	{
		return getProbeTipVisibility(ptr);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void setMessageBoxControlsVisibility(OVCWindowHelper.ovcWindowViewModel.OVCWindow* window, long ptr, [MarshalAs(UnmanagedType.U1)] bool controlsVisibility)
	{
		setMessageBoxControlsVisibility(ptr, controlsVisibility);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void setSnapShotParams(OVCWindowHelper.ovcWindowViewModel.OVCWindow* window, long ptr, [MarshalAs(UnmanagedType.U1)] bool value)
	{
		setSnapShotParams(ptr, value);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void setFontSize(OVCWindowHelper.ovcWindowViewModel.OVCWindow* window, long ptr, double fontSize)
	{
		setFontSize(ptr, fontSize);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static double getFontSize(OVCWindowHelper.ovcWindowViewModel.OVCWindow* window, long ptr)
	{
		return getFontSize(ptr);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void toggleWindowState(OVCWindowHelper.ovcWindowViewModel.OVCWindow* window, long ptr, [MarshalAs(UnmanagedType.U1)] bool fullScreen)
	{
		toggleWindowState(ptr, fullScreen);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void setExecutionVisibility(OVCWindowHelper.ovcWindowViewModel.OVCWindow* window, long ptr, [MarshalAs(UnmanagedType.U1)] bool executionVisibility)
	{
		setExecutionVisibility(ptr, executionVisibility);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static double getRotationAngle(OVCWindowHelper.ovcWindowViewModel.OVCWindow* window, long ptr)
	{
		return getRotationAngle(ptr);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static HBITMAP__* getHBitMap(OVCWindowHelper.ovcWindowViewModel.OVCWindow* window, long ptr)
	{
		return getHBitMap(ptr);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void getAcquistionParams(OVCWindowHelper.ovcWindowViewModel.OVCWindow* window, long ptr, bool* laserState, int* laserGuide, double* rotationAngle, bool* wdiVisibility, bool* angleVisibility, bool* tipVisibility)
	{
		getAcquistionParams(ptr, laserState, laserGuide, rotationAngle, wdiVisibility, angleVisibility, tipVisibility);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static void setAcquisitionParams(OVCWindowHelper.ovcWindowViewModel.OVCWindow* window, long ptr, [MarshalAs(UnmanagedType.U1)] bool laserState, int laserGuide, double rotationAngle, [MarshalAs(UnmanagedType.U1)] bool wdiVisibility, [MarshalAs(UnmanagedType.U1)] bool angleVisibility, [MarshalAs(UnmanagedType.U1)] bool tipVisibility)
	{
		setAcquisitionParams(ptr, laserState, laserGuide, rotationAngle, wdiVisibility, angleVisibility, tipVisibility);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	/// <summary>
	/// Automation overloads ignore the automation pointer and forward the dialog and the item id.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool isDialogSupported(DialogManagedAutomationHelper.DialogManagedAutomation* automation, CDialog* i_Dialog)
	{
		return isDialogSupported(i_Dialog);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool invokeItem(DialogManagedAutomationHelper.DialogManagedAutomation* automation, CDialog* i_Dialog, ulong i_CompatibilityItemID)
	{
		return invokeItem(i_Dialog, i_CompatibilityItemID);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool isItemEnabled(DialogManagedAutomationHelper.DialogManagedAutomation* automation, CDialog* i_Dialog, ulong i_CompatibilityItemID)
	{
		return isItemEnabled(i_Dialog, i_CompatibilityItemID);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool isItemVisible(DialogManagedAutomationHelper.DialogManagedAutomation* automation, CDialog* i_Dialog, ulong i_CompatibilityItemID)
	{
		return isItemVisible(i_Dialog, i_CompatibilityItemID);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool setIntValue(DialogManagedAutomationHelper.DialogManagedAutomation* automation, CDialog* i_Dialog, ulong i_CompatibilityItemID, int i_Value)
	{
		return setIntValue(i_Dialog, i_CompatibilityItemID, i_Value);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static int getIntValue(DialogManagedAutomationHelper.DialogManagedAutomation* automation, CDialog* i_Dialog, ulong i_CompatibilityItemID)
	{
		return getIntValue(i_Dialog, i_CompatibilityItemID);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool setUIntValue(DialogManagedAutomationHelper.DialogManagedAutomation* automation, CDialog* i_Dialog, ulong i_CompatibilityItemID, uint i_Value)
	{
		return setUIntValue(i_Dialog, i_CompatibilityItemID, i_Value);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static uint getUIntValue(DialogManagedAutomationHelper.DialogManagedAutomation* automation, CDialog* i_Dialog, ulong i_CompatibilityItemID)
	{
		return getUIntValue(i_Dialog, i_CompatibilityItemID);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool setDoubleValue(DialogManagedAutomationHelper.DialogManagedAutomation* automation, CDialog* i_Dialog, ulong i_CompatibilityItemID, double i_Value)
	{
		return setDoubleValue(i_Dialog, i_CompatibilityItemID, i_Value);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	internal unsafe static double getDoubleValue(DialogManagedAutomationHelper.DialogManagedAutomation* automation, CDialog* i_Dialog, ulong i_CompatibilityItemID)
	{
		return getDoubleValue(i_Dialog, i_CompatibilityItemID);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool setBoolValue(DialogManagedAutomationHelper.DialogManagedAutomation* automation, CDialog* i_Dialog, ulong i_CompatibilityItemID, [MarshalAs(UnmanagedType.U1)] bool i_Value)
	{
		return setBoolValue(i_Dialog, i_CompatibilityItemID, i_Value);
	}
#endif

#if NATIVE_HOST // left out: takes or returns the host's native types (view-factory creator, CDialog, HBITMAP, HWND, ATL, std, SummaryView, OVCWindow, native tree items)
	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool getBoolValue(DialogManagedAutomationHelper.DialogManagedAutomation* automation, CDialog* i_Dialog, ulong i_CompatibilityItemID)
	{
		return getBoolValue(i_Dialog, i_CompatibilityItemID);
	}
#endif
}
