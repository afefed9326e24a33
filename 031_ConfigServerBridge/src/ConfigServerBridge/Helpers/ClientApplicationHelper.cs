using System;
using System.Diagnostics;
using System.Linq;
using System.Windows.Forms;
using Core;

namespace ConfigServerBridge.Helpers
{
    public class ClientApplicationHelper
    {
        /// <summary>
        /// WM_APP is 0x8000, so the message id is WM_APP + 0x204 = 0x8204, a private message the
        /// host window must understand.
        /// </summary>
        private const Int32 APP_WM_APP_INFO_MESSGE = 0x8000 + 0x204;
        private const Int32 APP_DO_STANDARD_IMPORT = 0x10;
        private const Int32 APP_DO_MAPPED_IMPORT = 0x11;
        
        /// <summary>
        /// Get the Application object only if the application is open.
        /// We do not want to start the application if it is not open.
        /// Returns null if the application is not open.
        /// </summary>
        /// <returns></returns>
        public static PCDLRN.Application GetPCDApp()
        {
            PCDLRN.Application app = null;
            // The name test is a substring match, so any process whose name contains "PCDLRN"
            // counts as open.
            if (!IsProcessOpen("PCDLRN"))
            {
                return app;
            }

            try
            {
                // Create the object as late bound as the PCDLRN executable doesn't provide a strongly typed  
                // library object.     
                System.Type type = System.Type.GetTypeFromProgID("PCDLRN.Application." + ArgumentListInfo.MajorVersion + "." + ArgumentListInfo.MinorVersion);
                if (type != null)
                {
                    app = (PCDLRN.Application)Activator.CreateInstance(type);
                }
                else
                {
                    // Missing registration shows a message box and returns null; callers must
                    // handle a null result.
                    MessageBox.Show("PCDLRN application not found");
                }
            }
            catch (ArgumentException e)
            {
                MessageBox.Show(e.Message);
                app = null;
            }
            catch (System.Runtime.InteropServices.COMException e)
            {
                MessageBox.Show(e.Message);
                app = null;
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message);
                app = null;
            }

            return app;
        }

        /// <summary>
        /// Get the PCDMIS main frame Id from the command line argument.  Returns -1 if not found.
        /// </summary>
        public static IntPtr GetPcdmisMainFrameID()
        {
            foreach (string arg in Environment.GetCommandLineArgs())
            {
                // The prefix match is case-sensitive and only the first matching argument is used.
                if (arg.StartsWith("/MainWnd:"))
                {
                    return GetIWinDFromArgument(arg);
                }
            }

            return (IntPtr)(-1);
        }
        private static IntPtr GetIWinDFromArgument(string argument)
        {
            // Expects exactly "/MainWnd:<decimal>", for example "/MainWnd:1234" gives handle 1234;
            // any other number of colons gives -1.
            string[] tokens = argument.Split(':');
            if (tokens.Length == 2)
            {
                // Throws FormatException on a non-numeric value; it is not caught here.
                return (IntPtr)Convert.ToInt64(tokens[1]);
            }

            return (IntPtr)(-1);
        }

        public static void postDoStandardAndResetMessage()
        {
            IntPtr InteractorMainFrameID = GetPcdmisMainFrameID();
            // No host window in the arguments means nothing is posted.
            if (InteractorMainFrameID == (IntPtr)(-1))
            {
                return;
            }

            IntPtr lParam = (IntPtr)0;
            IntPtr wParam = (IntPtr)APP_DO_STANDARD_IMPORT;

            NativeMethods.PostMessage(InteractorMainFrameID, APP_WM_APP_INFO_MESSGE, wParam, lParam);
        }
        public static void postDoMappedImportMessage(bool sensorMapping)
        {
            IntPtr InteractorMainFrameID = GetPcdmisMainFrameID();
            if (InteractorMainFrameID == (IntPtr)(-1))
            {
                return;
            }

            // The import code is sent in wParam and the sensor-mapping flag in lParam.
            IntPtr wParam = (IntPtr)APP_DO_MAPPED_IMPORT;
            IntPtr lParam = sensorMapping ? (IntPtr)1 : (IntPtr)0;
            NativeMethods.PostMessage(InteractorMainFrameID, APP_WM_APP_INFO_MESSGE, wParam, lParam);
        }

        public static bool IsProcessOpen(string i_Name)
        {
            return System.Diagnostics.Process.GetProcesses().Any(i_ClsProcess => i_ClsProcess.ProcessName.Contains(i_Name));      //Check all the running processes
                                                                                                                                   // If any process contains the  given name. return true otherwise false.
        }

        /// <summary>
        /// Blocks the calling thread until the host process exits, then runs the delegate passed in
        /// Data, so it should run on a worker thread.
        /// </summary>
        public class WatchWindow
        {
            public delegate void ThreadEndDelegate();           // The delegate to call when the thread ends

            private const uint INFINITE = 0xFFFFFFFF;
            private const uint WAIT_ABANDONED = 0x00000080;
            private const uint WAIT_OBJECT_0 = 0x00000000;
            private const uint WAIT_TIMEOUT = 0x00000102;

            public void runUntilWindowCloses(Object Data)
            {
                IntPtr iWin = ClientApplicationHelper.GetPcdmisMainFrameID();
                if (iWin == (IntPtr)(-1))
                {
                    return;
                }

                // Get the process that owns the main window so that we can wait on it.
                uint id = 1;
                // Gets the id of the process that owns the host window so its process handle can
                // be waited on.
                NativeMethods.GetWindowThreadProcessId(iWin, out id);
                Process process = Process.GetProcessById((Int32)id);

                do
                {
                    // Wait until the thread is signalled
                } while (NativeMethods.WaitForSingleObject(process.Handle, 500) == WAIT_TIMEOUT);

                // Call the delegate to end the thread
                ThreadEndDelegate toCall = Data as ThreadEndDelegate;
                if (toCall != null)
                {
                    toCall();
                }

            }

            public class NativeMethods
            {
                [System.Runtime.InteropServices.DllImport("User32.dll")]
               
                internal static extern bool IsWindow(IntPtr hWnd);

                [System.Runtime.InteropServices.DllImport("User32.dll")]
                public static extern uint GetWindowThreadProcessId(IntPtr hWnd, out uint lpdwProcessId);

                [System.Runtime.InteropServices.DllImport("kernel32.dll", SetLastError=true)]
                public static extern Int32 WaitForSingleObject(IntPtr handle, uint wait);     
            }
        }
    }
}
