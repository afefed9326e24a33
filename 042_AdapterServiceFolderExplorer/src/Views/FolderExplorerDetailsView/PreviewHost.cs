/*
 * Hosts a shell preview handler inside a WinForms control. Setting FileName runs Open, which
 * unloads any earlier handler, looks up a handler class id in the registry by extension, creates
 * the COM object, gives it the path and attaches it to this control's window. _previewHandler
 * holds the one live handler; OnResize keeps its rectangle matched to the client area, and
 * DestoryWindow and Dispose release it.
 */
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Microsoft.Win32;

namespace Adapter.Service.FolderExplorer.Views.FolderExplorerDetailsView
{
    /// <summary>
    /// Shows a file through the shell preview handler registered for its extension (the one the
    /// explorer's preview pane uses). Setting FileName loads the preview; DestoryWindow unloads it.
    /// Where no preview handler is registered, the control stays empty.
    /// </summary>
    public class PreviewHost : UserControl
    {
        /// <summary>
        /// Subkey under an extension or file-type key whose default value holds the handler's class
        /// id.
        /// </summary>
        private const string PreviewHandlerKey = "shellex\\{8895b1c6-b41f-4c1c-a562-0d564250836f}";

        private IPreviewHandler _previewHandler;
        private string _fileName;

        public string FileName
        {
            get => _fileName;
            set
            {
                _fileName = value;
                // Every assignment reloads, even with the same name; null or empty only unloads.
                Open();
            }
        }

        /// <summary>
        /// Unloads the current preview and releases its handler.
        /// </summary>
        public void DestoryWindow()
        {
            if (_previewHandler == null) return;
            try
            {
                // Unload failures are swallowed so the release below still runs and the field is
                // cleared.
                _previewHandler.Unload();
            }
            catch (COMException)
            {
            }
            finally
            {
                // Drops every runtime reference at once; clearing the field makes repeat calls
                // return early.
                Marshal.FinalReleaseComObject(_previewHandler);
                _previewHandler = null;
            }
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            if (_previewHandler == null) return;
            var rect = new RECT(ClientRectangle);
            _previewHandler.SetRect(ref rect);
        }

        protected override void Dispose(bool disposing)
        {
            // Runs before base.Dispose, while this control's window still exists for the handler.
            DestoryWindow();
            base.Dispose(disposing);
        }

        private void Open()
        {
            DestoryWindow();
            if (string.IsNullOrEmpty(_fileName)) return;

            var clsid = FindPreviewHandler(System.IO.Path.GetExtension(_fileName));
            if (clsid == null) return;

            try
            {
                var handler = Activator.CreateInstance(Type.GetTypeFromCLSID(clsid.Value));
                // An object lacking either interface can be neither initialized nor shown, so it
                // is released and the control stays empty.
                if (!(handler is IInitializeWithFile initializeWithFile) || !(handler is IPreviewHandler previewHandler))
                {
                    Marshal.FinalReleaseComObject(handler);
                    return;
                }

                // Initialize comes before SetWindow and DoPreview; the handler reads the file from
                // this path.
                initializeWithFile.Initialize(_fileName, 0);
                var rect = new RECT(ClientRectangle);
                // Reading Handle creates this control's window if it does not exist yet.
                previewHandler.SetWindow(Handle, ref rect);
                previewHandler.DoPreview();
                // Stored only after DoPreview succeeds, so a failing handler is never kept.
                _previewHandler = previewHandler;
            }
            catch (Exception)
            {
                // A handler that fails to load leaves the preview empty.
                _previewHandler = null;
            }
        }

        /// <summary>
        /// The preview handler's class id, from the extension's key or the key of its file type.
        /// </summary>
        private static Guid? FindPreviewHandler(string i_Extension)
        {
            if (string.IsNullOrEmpty(i_Extension)) return null;
            using (var extensionKey = Registry.ClassesRoot.OpenSubKey(i_Extension))
            {
                if (extensionKey == null) return null;
                var clsid = ReadClsid(extensionKey);
                // When the extension key has no handler subkey, its default value names a file
                // type, and that key is searched the same way.
                if (clsid != null) return clsid;

                var progId = extensionKey.GetValue(null) as string;
                if (string.IsNullOrEmpty(progId)) return null;
                using (var progIdKey = Registry.ClassesRoot.OpenSubKey(progId))
                {
                    return progIdKey == null ? null : ReadClsid(progIdKey);
                }
            }
        }

        private static Guid? ReadClsid(RegistryKey i_Key)
        {
            using (var handlerKey = i_Key.OpenSubKey(PreviewHandlerKey))
            {
                // A missing subkey gives null, and a null or non-GUID value fails TryParse; both
                // read as no handler.
                return Guid.TryParse(handlerKey?.GetValue(null) as string, out var clsid) ? clsid : (Guid?)null;
            }
        }

        [StructLayout(LayoutKind.Sequential)]
        private struct RECT
        {
            /// <summary>
            /// Right and Bottom are edges, not width and height, matching the Win32 RECT layout.
            /// </summary>
            public int Left, Top, Right, Bottom;

            public RECT(Rectangle i_Rectangle)
            {
                Left = i_Rectangle.Left;
                Top = i_Rectangle.Top;
                Right = i_Rectangle.Right;
                Bottom = i_Rectangle.Bottom;
            }
        }

        [ComImport, Guid("8895b1c6-b41f-4c1c-a562-0d564250836f"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
        private interface IPreviewHandler
        {
            void SetWindow(IntPtr hwnd, ref RECT rect);
            void SetRect(ref RECT rect);
            void DoPreview();
            void Unload();
            void SetFocus();
            void QueryFocus(out IntPtr phwnd);
        }

        [ComImport, Guid("b7d14566-0509-4cce-a71f-0a554233bd9b"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
        private interface IInitializeWithFile
        {
            void Initialize([MarshalAs(UnmanagedType.LPWStr)] string pszFilePath, uint grfMode);
        }
    }
}
