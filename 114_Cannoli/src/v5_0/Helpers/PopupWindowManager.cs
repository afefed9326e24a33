using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;

namespace Cannoli.v5_0.Helpers
{
    /// <summary>
    /// Tracks open popups by view model, or by the window's DataContext when none is given. Each
    /// popup can have a parent window that it follows in size and position.
    /// </summary>
    public class PopupWindowManager
    {
        #region private
        /// <summary>
        /// Created on first read of Instance and kept for the life of the process.
        /// </summary>
        private static PopupWindowManager _popupWindowManager;
        readonly Dictionary<Object, PopupWindowItem> _windowManager = new Dictionary<object, PopupWindowItem>();

        private class PopupWindowItem
        {
            /// <summary>
            /// Gets or sets the popup.
            /// </summary>
            /// <value>
            /// The popup.
            /// </value>
            public Window Popup { get; set; }
            /// <summary>
            /// Gets or sets the parent.
            /// </summary>
            /// <value>
            /// The parent.
            /// </value>
            public Window Parent { get; set; }
            /// <summary>
            /// Gets or sets whether the parent was disabled when the popup was shown.
            /// </summary>
            public bool DisabledOwner { get; set; }
            /// <summary>
            /// Gets or sets whether the popup has already closed.
            /// </summary>
            public bool IsClosed { get; set; }
        }
        #endregion

        #region public

        /// <summary>
        /// Gets or sets a value indicating whether [do modal].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [do modal]; otherwise, <c>false</c>.
        /// </value>
        public bool DoModal { get; set; }
        /// <summary>
        /// Gets the instance.
        /// </summary>
        /// <value>
        /// The instance.
        /// </value>
        public static PopupWindowManager Instance
        {
            get
            {
                // The instance is created lazily, on the first read only.
                return _popupWindowManager ?? (_popupWindowManager = new PopupWindowManager());
            }
        }
        /// <summary>
        /// Shows the window.
        /// </summary>
        /// <param name="i_Window">The i_ window.</param>
        /// <param name="i_ViewModel">The i_ view model.</param>
        /// <param name="i_ParentWindow">The i_ parent window.</param>
        public void ShowWindow(Window i_Window, Object i_ViewModel = null, Window i_ParentWindow = null)
        {
            // Dictionary.Add throws if this key is already registered. It also throws when both
            // the view model and the window's DataContext are null.
            AddToWindowManager(i_Window, i_ParentWindow, i_ViewModel);
            i_Window.Closed += PopupWindowClosed;

            if (i_ParentWindow != null)
            {
                // Both handlers re-lay every tracked popup, not just this parent's popups. Owner
                // keeps the popup above the parent.
                i_ParentWindow.LocationChanged += RootWindowPositionChanged;
                i_ParentWindow.SizeChanged += RootWindowSizeChanged;
                i_Window.Owner = i_ParentWindow;
            }

            if (DoModal && i_ParentWindow != null)
            {
                // Show never blocks the caller, so disabling the parent is what stops input to it
                // while the popup is open.
                i_ParentWindow.IsEnabled = false;
            }

            i_Window.Show();
        }
        /// <summary>
        /// Closes the window.
        /// </summary>
        /// <param name="i_ViewModel">The i_ view model.</param>
        public void CloseWindow(Object i_ViewModel)
        {
            //This is required so that when a Pin up window is shut we don't shutdown the parent window
            if (i_ViewModel == null || !_windowManager.ContainsKey(i_ViewModel))
            {
                // Unknown or null view models are ignored, so closing a popup never reaches
                // windows that were not registered here.
                return;
            }

            var windowItem = _windowManager[i_ViewModel];

            if (windowItem != null)
            {
                // Closing comes first. Then the owner is re-enabled and focused, so it takes input
                // again.
                windowItem.Popup.Closed -= PopupWindowClosed;
                if (!windowItem.IsClosed)
                {
                    windowItem.Popup.Close();
                }
                if (windowItem.Popup.Owner != null)
                {
                    // The owner is only re-enabled if DoModal was set when the popup was shown.
                    if (windowItem.DisabledOwner)
                    {
                        windowItem.Popup.Owner.IsEnabled = true;
                    }
                    windowItem.Popup.Owner.Focus();
                }
                if (windowItem.Parent != null)
                {
                    // Undoes the subscriptions made in ShowWindow for this parent.
                    windowItem.Parent.LocationChanged -= RootWindowPositionChanged;
                    windowItem.Parent.SizeChanged -= RootWindowSizeChanged;
                }
            }
            // The entry is removed even when its item was null.
            _windowManager.Remove(i_ViewModel);
        }

        /// <summary>
        /// Returns null for a null or unregistered view model.
        /// </summary>
        public Window getMatchingPopupWindow(Object i_ViewModel)
        {
            if (i_ViewModel == null || !_windowManager.ContainsKey(i_ViewModel))
            {
                return null;
            }

            var windowItem = _windowManager[i_ViewModel];

            return windowItem == null ? null : windowItem.Popup;
        }

        private void AddToWindowManager(Window i_Window, Window i_ParentWindow, Object i_ViewModel)
        {
            _windowManager.Add(i_ViewModel ?? i_Window.DataContext, new PopupWindowItem
            {
                Popup = i_Window,
                Parent = i_ParentWindow,
                DisabledOwner = DoModal && i_ParentWindow != null
            });
        }
        #endregion

        private void RootWindowPositionChanged(object i_Sender, EventArgs i_EventArgs)
        {
            RootWindowSizeOrPositionChanged();
        }

        private void RootWindowSizeChanged(object i_Sender, EventArgs i_EventArgs)
        {
            RootWindowSizeOrPositionChanged();
        }

        private void PopupWindowClosed(object i_Sender, EventArgs i_EventArgs)
        {
            var entry = _windowManager.FirstOrDefault(i_Entry => i_Entry.Value != null && ReferenceEquals(i_Entry.Value.Popup, i_Sender));
            if (entry.Value != null)
            {
                entry.Value.IsClosed = true;
                CloseWindow(entry.Key);
            }
        }

        /// <summary>
        /// Every tracked popup with a parent is set to that parent's actual size and its Left/Top,
        /// so the popup covers the parent exactly.
        /// </summary>
        private void RootWindowSizeOrPositionChanged()
        {
            //Size the pin window as the main window

            foreach (var window in _windowManager.Where(i_Entry => i_Entry.Value != null))
            {
                var popupItem = window.Value;
                if (popupItem.Parent != null)
                {
                    popupItem.Popup.Width = popupItem.Parent.ActualWidth;
                    popupItem.Popup.Height = popupItem.Parent.ActualHeight;
                    popupItem.Popup.Left = popupItem.Parent.Left;
                    popupItem.Popup.Top = popupItem.Parent.Top;
                }
            }
        }
    }
}
