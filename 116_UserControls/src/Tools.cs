/*
 * Small WPF helpers: monitor DPI scale lookup through native calls, a reference-counted wait
 * cursor, deferred dispatch onto the main window's dispatcher, and a design-mode check. RefCntWait
 * counts outstanding wait requests. The first request sets the override cursor, and it is cleared
 * only when the count reaches zero, on an idle dispatcher pass.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Windows;
using System.Windows.Input;
using System.Windows.Threading;

namespace UserControls
{
	public static class Tools
	{
		public static int RefCntWait = 0;

		private enum MonitorOptions : uint
		{
			MONITOR_DEFAULTTONULL = 0x00000000,
			MONITOR_DEFAULTTOPRIMARY = 0x00000001,
			MONITOR_DEFAULTTONEAREST = 0x00000002
		}

		private enum DpiType
		{
			Effective = 0,
			Angular = 1,
			Raw = 2,
		}

		[StructLayout(LayoutKind.Sequential)]
		private struct POINT
		{
			public Int32 X;
			public Int32 Y;
		}

		[DllImport("Shcore.dll")]
		private static extern IntPtr GetDpiForMonitor([In] IntPtr hmonitor, [In] DpiType dpiType, out uint dpiX, out uint dpiY);

		[DllImport("User32.dll", ExactSpelling = true, CharSet = CharSet.Auto)]
		private static extern IntPtr MonitorFromPoint(POINT pt, MonitorOptions dwFlags);
		public static (double dpiScaleX, double dpiScaleY) GetScale(System.Windows.Forms.Screen screen)
		{
			var NewPoint = new POINT { X = screen.Bounds.X, Y = screen.Bounds.Y };
			// The screen's top-left corner identifies the monitor, and DEFAULTTONEAREST picks the
			// closest monitor if that point lies on none.
			var monitorHandle = MonitorFromPoint(NewPoint, MonitorOptions.MONITOR_DEFAULTTONEAREST);

			if (monitorHandle.ToInt32() > 0)
			{
				var result = GetDpiForMonitor(monitorHandle, DpiType.Angular, out uint dpiXAngular, out uint dpiYAngular);

				result = GetDpiForMonitor(monitorHandle, DpiType.Effective, out uint dpiXEffective, out uint dpiYEffective);
				// Effective DPI is divided by the 96 DPI baseline and rounded to two places, so
				// 144 gives 1.5 and 120 gives 1.25.
				var dpiScaleX = Math.Round(dpiXEffective / 96.0, 2, MidpointRounding.AwayFromZero);
				var dpiScaleY = Math.Round(dpiYEffective / 96.0, 2, MidpointRounding.AwayFromZero);

				result = GetDpiForMonitor(monitorHandle, DpiType.Raw, out uint dpiXRaw, out uint dpiYRaw);
				return (dpiScaleY, dpiScaleY);
			}
			else { return (0, 0); }
		}


		public static void WaitCursor()
		{
			StartWaitCursor();
			// Ending is queued at idle priority, so the cursor stays busy until pending dispatcher
			// work has run.
			DeferredAction(() => { EndWaitCursor(); });
		}

		private static void StartWaitCursor()
		{
			if (Tools.RefCntWait > 0) { Tools.RefCntWait++; return; }
			Mouse.OverrideCursor = Cursors.Wait;
			Tools.RefCntWait++;
		}

		private static void EndWaitCursor()
		{
			if (--Tools.RefCntWait <= 0)
			{
				DeferredAction(() => { Mouse.OverrideCursor = null; });
				// Clamping to zero keeps surplus end calls from leaving a negative count.
				Tools.RefCntWait = 0;
			}
		}

		public static void DeferredAction(Action method, DispatcherPriority priority = DispatcherPriority.ApplicationIdle)
		{
			// Without a main window the action is dropped, not run.
			if (Application.Current.MainWindow == null) return;
			Application.Current.MainWindow.Dispatcher.BeginInvoke(method, priority);
		}

		public static bool DesignMode { get { return DesignerProperties.GetIsInDesignMode(new DependencyObject()); } }

	}
}
