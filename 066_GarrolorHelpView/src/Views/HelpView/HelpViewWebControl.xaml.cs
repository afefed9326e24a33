using System;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Navigation;
using Garrolor.Help.View.Views.HelpView.Design;

// ReSharper disable once CheckNamespace
namespace Garrolor.Help.View.Views.HelpView
{
    public partial class HelpViewWebControl
    {
        /// <summary>
        /// Pin state saved when the content collapses, so it can be restored when the content is
        /// shown again.
        /// </summary>
        private bool WasPinned { get; set; }

        #region Public Constructor
        /// <summary>
        /// The panel starts collapsed; window and view-model hooks wait for Loaded, because the
        /// visual tree and DataContext are not yet in place here.
        /// </summary>
        public HelpViewWebControl()
        {
            this.InitializeComponent();
            PanelVisibility = ViewTypes.Collapsed;
            Loaded += HelpViewWebControl_Loaded;
            Unloaded += HelpViewWebControl_UnLoaded;
        } 
        #endregion 

        #region Private Methods

        /// <summary>
        /// Runs on every Loaded. The handlers below are added again each time, but Unloaded removes
        /// only the shell window handler.
        /// </summary>
        private void HelpViewWebControl_Loaded(object sender, RoutedEventArgs e)
        {
            var scenario = sender;
            var garrolorHelpViewWebControl = scenario as HelpViewWebControl;
            // If the DataContext is not a HelpViewWebControlViewModel, the view model stays null
            // and IsVisible changes never reach HandleVisibility.
            HelpViewWebControlVm = garrolorHelpViewWebControl?.DataContext as HelpViewWebControlViewModel;

            // Save the shell window and attach the events
            ShellWindow = Window.GetWindow(this);

            // Subscribe to the event after the shell window is returned
            if (ShellWindow != null)
                ShellWindow.PreviewMouseLeftButtonDown += Shell_PreviewMouseLeftButtonDown_ToAutoHide;
            // A click on the control itself restores a minimized panel.
            MouseLeftButtonDown += HelpViewWebControl_MouseLeftButtonDown;

            if (HelpViewWebControlVm != null)
                HelpViewWebControlVm.OnContentVisibilityChanged = HandleVisibility;

            // Silent mode must be set after each navigation, because the browser Document only
            // exists once a page has loaded.
            HelpBrowser.Navigated += HelpBrowser_Navigated;
        }

        /// <summary>
        /// Only the shell window handler is removed here, since that window outlives the control
        /// and would otherwise keep it alive.
        /// </summary>
        private void HelpViewWebControl_UnLoaded(object sender, RoutedEventArgs e)
        {
            // Unsubscribe from the main window to prevent memory leaks
            if (ShellWindow != null)
                ShellWindow.PreviewMouseLeftButtonDown -= Shell_PreviewMouseLeftButtonDown_ToAutoHide;
        }

        /// <summary>
        /// Auto-hide: a click anywhere in the shell window minimizes a visible, unpinned panel,
        /// unless the click was inside this control or on a GridSplitter.
        /// </summary>
        private void Shell_PreviewMouseLeftButtonDown_ToAutoHide(object sender, MouseButtonEventArgs e)
        {
            #region Pre-Initialization

            // Only a fully visible panel can auto-hide; collapsed or minimized panels are left
            // alone.
            if (PanelVisibility != ViewTypes.Visible)
                return;

            if (IsPinned)
                return;

            #endregion

            try
            {
                // Stays true unless the ancestor walk finds this control or a GridSplitter.
                var bAutoHide = true;
                // Check to see if the user has clicked on the control
                // If they have get the relative parent..eg
                var dependencyObject = e.OriginalSource as DependencyObject;
                // VisualTreeHelper.GetParent throws for non-Visual sources such as text elements,
                // so only Visual sources are walked.
                if (dependencyObject is System.Windows.Media.Visual)
                {
                    var sourceParent = System.Windows.Media.VisualTreeHelper.GetParent(dependencyObject);
                    // Walks up the visual tree until this control, a GridSplitter or the root is
                    // found.
                    while (sourceParent != null)
                    {
                        if (sourceParent == this)
                        {
                            // User has clicked in the Control so don't auto interact here.
                            bAutoHide = false;
                            // A click inside the control must not hide it.
                            break;
                        }

                        // Also Check that they haven't a GridSplitter clicked too
                        if (sourceParent.GetType() == typeof(System.Windows.Controls.GridSplitter))
                        {
                            // Dragging a splitter resizes the layout, so it does not count as a
                            // click outside the panel.
                            bAutoHide = false;
                            break;
                        }

                        // Stops the walk at a non-Visual ancestor, because GetParent would throw
                        // on it.
                        sourceParent = sourceParent is System.Windows.Media.Visual
                                           ? System.Windows.Media.VisualTreeHelper.GetParent(sourceParent)
                                           : null;
                    }
                }
                // Any exception from the tree walk is swallowed, so a failed check leaves the
                // panel as it is.
                if (bAutoHide)
                    HandleVisibility(false);
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Maps the view model's visible flag onto PanelVisibility. Hiding while pinned collapses
        /// the panel fully; hiding while unpinned minimizes it toward DockingLocation, for example
        /// Dock.Left gives MinimizedLeft.
        /// </summary>
        private void HandleVisibility(bool i_Visible)
        {
            // Hiding content that is already collapsed leaves PanelVisibility unchanged.
            if(!i_Visible)
            {
                // IsPinned must be read before ContentVisibility is set below, because collapsing
                // the content clears IsPinned.
                if(ContentVisibility== Visibility.Visible)
                {
                    // Pinned means the user closed the panel on purpose, so nothing minimized
                    // stays behind.
                    if (IsPinned)
                        PanelVisibility = ViewTypes.Collapsed;
                    else if (DockingLocation == Dock.Top)
                        PanelVisibility = ViewTypes.MinimizedTop;
                    else if (DockingLocation == Dock.Left)
                        PanelVisibility = ViewTypes.MinimizedLeft;
                    else if (DockingLocation == Dock.Bottom)
                        PanelVisibility = ViewTypes.MinimizedBottom;
                    else if (DockingLocation == Dock.Right)
                        PanelVisibility = ViewTypes.MinimizedRight;
                }
            }
            else
            {
                // Showing always sets the panel to Visible, whatever its dock side.
                this.PanelVisibility = ViewTypes.Visible;
            }

            // Set last, because its setter saves or restores IsPinned.
            ContentVisibility = i_Visible ? Visibility.Visible : Visibility.Collapsed;
        }

        /// <summary>
        /// Only a minimized panel reopens on click; Collapsed stays closed, and Visible needs no
        /// change.
        /// </summary>
        private void HelpViewWebControl_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            // Collapsed is excluded, so a closed panel cannot be reopened by clicking its leftover
            // area.
            if ((PanelVisibility != ViewTypes.Visible) && (PanelVisibility != ViewTypes.Collapsed))
                HandleVisibility(true);
        }

        /// <summary>
        /// Keeps script error dialogs from the hosted page from showing.
        /// </summary>
        private void HelpBrowser_Navigated(object sender, NavigationEventArgs e)
        {
            // Silent is set on each Navigated event because every page load creates a new
            // document.
            this.SetSilent(this.HelpBrowser, true); // make it silent
        }

        /// <summary>
        /// Reaches the underlying COM browser through IServiceProvider on the document, then sets
        /// its Silent dispatch property by late binding.
        /// </summary>
        private void SetSilent(WebBrowser helpBrowser, bool silent)
        {
            // Only a null browser is rejected; a missing document or service does nothing.
            if (helpBrowser == null)
                throw new System.ArgumentNullException("helpBrowser");

            // get an IWebBrowser2 from the document
            var sp = helpBrowser.Document as IOleServiceProvider;
            // Document is null or not a service provider before the first navigation; nothing is
            // set then.
            if (sp != null)
            {
                // These COM service and interface IDs must match exactly for QueryService to
                // return the browser object.
                var IID_IWebBrowserApp = new System.Guid("0002DF05-0000-0000-C000-000000000046");
                var IID_IWebBrowser2 = new System.Guid("D30C1661-CDAF-11d0-8A3E-00C04FC9E26E");

                // The QueryService HRESULT is not checked; a null result is covered by the
                // null-conditional call below.
                object webBrowser;
                sp.QueryService(ref IID_IWebBrowserApp, ref IID_IWebBrowser2, out webBrowser);
                // ReSharper disable once PossibleNullReferenceException
                webBrowser?.GetType().InvokeMember("Silent", System.Reflection.BindingFlags.Instance |
                    System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.PutDispProperty,
                    null, webBrowser, new object[] { silent });
            }
        }


        #endregion 

        /// <summary>
        /// Current Help ViewModel
        /// </summary>
        private HelpViewWebControlViewModel HelpViewWebControlVm { get; set; }

        /// <summary>
        /// The window holding this control, kept so Unloaded can remove the handler added to it in
        /// Loaded.
        /// </summary>
        private System.Windows.Window ShellWindow { get; set; }


        #region Dependency Properties

        #region Caption
        /// <summary>
        /// Caption for the Marked Up text to display in the control.
        /// </summary>
        [System.ComponentModel.Category("Garrolor HelpWebControl")]
        [System.ComponentModel.Description("Caption of the control")]
        public string Caption 
        {
            // Defaults to "Help"; it is shown in the minimized tab strip.
            get { return (string)GetValue(CaptionProperty); }
            set
            {
                SetValue(CaptionProperty, value);
            }
        }

        // Using a DependencyProperty as the backing store for Caption.  This enables animation, styling, binding, etc...
        public static readonly DependencyProperty CaptionProperty =
            DependencyProperty.Register("Caption", typeof(string), typeof(HelpViewWebControl),
              new PropertyMetadata("Help"));
        #endregion

        #region TooltipClose

        /// <summary>
        ///  Gets or Sets the tooltip displayed on the Close button.
        /// </summary>
        [System.ComponentModel.Category("Garrolor HelpWebControl")]
        [System.ComponentModel.Description("TooltipClose Tooltip for close button")]
        public string TooltipClose 
        {
            // Defaults to "Close".
            get { return (string)GetValue(TooltipCloseProperty); }
            set
            {
                SetValue(TooltipCloseProperty, value);
            }
        }

        // Using a DependencyProperty as the backing store for TooltipClose.  This enables animation, styling, binding, etc...
        public static readonly DependencyProperty TooltipCloseProperty =
            DependencyProperty.Register("TooltipClose", typeof(string), typeof(HelpViewWebControl),
              new PropertyMetadata("Close"));
        #endregion

        #region TooltipPin

        /// <summary>
        /// Gets or Sets the tooltip displayed on the Pin button.
        /// </summary>
        [System.ComponentModel.Category("Garrolor HelpWebControl")]
        [System.ComponentModel.Description("TooltipPin Tooltip for pin button")]
        public string TooltipPin 
        {
            // Defaults to "Auto Hide".
            get { return (string)GetValue(TooltipPinProperty); }
            set
            {
                SetValue(TooltipPinProperty, value);
            }
        }

        // Using a DependencyProperty as the backing store for TooltipPin.  This enables animation, styling, binding, etc...
        public static readonly DependencyProperty TooltipPinProperty =
            DependencyProperty.Register("TooltipPin", typeof(string), typeof(HelpViewWebControl),
              new PropertyMetadata("Auto Hide"));
        #endregion

        #region TooltipWebBrowser

        /// <summary>
        /// Gets or Sets the tooltip displayed on the WebBrowser button.
        /// </summary>
        [System.ComponentModel.Category("Garrolor HelpWebControl")]
        [System.ComponentModel.Description("TooltipWebBrowser Tooltip for WebBrowser button")]
        public string TooltipWebBrowser 
        {
            // Defaults to "Browse in Default Web Browser".
            get { return (string)GetValue(TooltipWebBrowserProperty); }
            set
            {
                SetValue(TooltipWebBrowserProperty, value);
            }
        }

        // Using a DependencyProperty as the backing store for TooltipWebBrowser.  This enables animation, styling, binding, etc...
        public static readonly DependencyProperty TooltipWebBrowserProperty =
            DependencyProperty.Register("TooltipWebBrowser", typeof(string), typeof(HelpViewWebControl),
              new PropertyMetadata("Browse in Default Web Browser"));
        #endregion

        #region PanelVisibility

        /// <summary>
        /// Gets what is the current visibility of the HelpWebControl panel
        /// </summary> 
        [System.ComponentModel.Category("Garrolor HelpWebControl")]
        [System.ComponentModel.Description("PanelVisibility Returns what is the current visibility of the HelpWebControl panel")]
        public ViewTypes PanelVisibility
        {
            // Starts as Collapsed. The setter is private, so only this control changes the state.
            get { return (ViewTypes)GetValue(PanelVisibilityProperty); }

            // Private: outside code drives visibility through the view model's IsVisible instead.
            private set
            {
                SetValue(PanelVisibilityProperty, value);
            }
        }

        // Using a DependencyProperty as the backing store for PanelVisibility.  This enables animation, styling, binding, etc...
        public static readonly DependencyProperty PanelVisibilityProperty =
            DependencyProperty.Register("PanelVisibility", typeof(ViewTypes), typeof(HelpViewWebControl),
              new PropertyMetadata(ViewTypes.Collapsed));

        #endregion

        #region DockingLocation

        /// <summary>
        /// DockingLocation this specifies where is docked the HelpWebControl panel
        /// </summary>
        [System.ComponentModel.Category("Garrolor HelpWebControl")]
        [System.ComponentModel.Description("DockingLocation this specifies where is docked the HelpWebControl panel")]
        public Dock DockingLocation
        {
            // Defaults to Dock.Left. It decides which Minimized state HandleVisibility picks.
            get { return (Dock)GetValue(DockingLocationProperty); }
            set { SetValue(DockingLocationProperty, value); }
        }

        // Using a DependencyProperty as the backing store for DockingLocation.  This enables animation, styling, binding, etc...
        public static readonly DependencyProperty DockingLocationProperty =
            DependencyProperty.Register("DockingLocation", typeof(Dock), typeof(HelpViewWebControl),
              new PropertyMetadata(Dock.Left));
        #endregion

        #region IsPinnable

        /// <summary>
        /// IsPinnable allows to pin the Help Control
        /// </summary>
        [System.ComponentModel.Category("Garrolor HelpWebControl")]
        [System.ComponentModel.Description("IsPinnable allows to pin the Help Control")]
        public bool IsPinnable
        {
            // Clearing it also unpins, but setting it through a binding or style skips this CLR
            // setter and so skips the unpin.
            get { return (bool)GetValue(IsPinnableProperty); }
            set
            {
                SetValue(IsPinnableProperty, value);
                // A control that cannot be pinned must not stay pinned.
                if (!value)
                {
                    // Sets the DP directly, so WasPinned is left untouched.
                    SetValue(IsPinnedProperty, false);
                }
            }
        }

        // Using a DependencyProperty as the backing store for IsPinnable.  This enables animation, styling, binding, etc...
        public static readonly DependencyProperty IsPinnableProperty =
            DependencyProperty.Register("IsPinnable", typeof(bool), typeof(HelpViewWebControl), new PropertyMetadata(false));
        #endregion

        #region IsPinned

        /// <summary>
        /// IsPinned allows to indicate if the Help Control is pinned
        /// </summary>
        [System.ComponentModel.Category("Garrolor HelpWebControl")]
        [System.ComponentModel.Description("IsPinned")]
        public bool IsPinned
        {
            // The pin check box binds to this, and auto-hide is skipped while it is true.
            get { return (bool)GetValue(IsPinnedProperty); }
            set
            {
                // Setting it here does not update WasPinned; only the check box handlers do that.
                SetValue(IsPinnedProperty, value);
            }
        }

        // Using a DependencyProperty as the backing store for IsPinned.  This enables animation, styling, binding, etc...
        public static readonly DependencyProperty IsPinnedProperty =
            DependencyProperty.Register("IsPinned", typeof(bool), typeof(HelpViewWebControl), new PropertyMetadata(false));
        #endregion

        #region ContentVisibility

        /// <summary>
        /// ContentVisibility allows to show/hide the Help Control
        /// </summary>
        [System.ComponentModel.Category("Garrolor HelpWebControl")]
        [System.ComponentModel.Description("Help Content Visibility")]
        public Visibility ContentVisibility 
        {
            // Bound to the content Border's Visibility.
            get
            {
                return (Visibility)GetValue(ContentVisibilityProperty);
            }
            // Keeps the pin state across hide/show: collapsing saves IsPinned into WasPinned and
            // unpins; showing puts the saved value back. Hidden is treated as neither case.
            private set
            {
                // The value is stored before IsPinned is touched, so anything watching the pin
                // change sees the new visibility already.
                SetValue(ContentVisibilityProperty, value);
                // Restoring only when becoming Visible means a pin made before any show is
                // overwritten with WasPinned.
                if (value == Visibility.Visible)
                    SetValue(IsPinnedProperty, WasPinned);
                if (value == Visibility.Collapsed)
                {
                    // The save must happen before the unpin, or the saved value would always be
                    // false.
                    WasPinned = IsPinned;
                    IsPinned = false;
                }
            }
        }

        // Using a DependencyProperty as the backing store for ContentVisibility.  This enables animation, styling, binding, etc...
        public static readonly DependencyProperty ContentVisibilityProperty =
            DependencyProperty.Register("ContentVisibility", typeof(Visibility), typeof(HelpViewWebControl),
                new PropertyMetadata(Visibility.Collapsed));

        #endregion

        #region IsBrowsable

        /// <summary>
        /// IsBrowsable allows to display a button for browsing the content in the default web browser
        /// </summary>
        [System.ComponentModel.Category("Garrolor HelpWebControl")]
        [System.ComponentModel.Description("IsBrowsable allows to send the content in default web browser")]
        public bool IsBrowsable
        {
            // Defaults to false, which hides the open-in-browser button.
            get { return (bool)GetValue(IsBrowsableProperty); }
            set { SetValue(IsBrowsableProperty, value); }
        }

        // Using a DependencyProperty as the backing store for IsBrowsable.  This enables animation, styling, binding, etc...
        public static readonly DependencyProperty IsBrowsableProperty =
            DependencyProperty.Register("IsBrowsable", typeof(bool), typeof(HelpViewWebControl), new PropertyMetadata(false));
        #endregion

        #endregion

        public bool IsHelpWebControlPinned { get; set; }
        void ToggleButton_OnChecked(object sender, RoutedEventArgs e)
        {
            // A user toggle sets both values, so the next hide/show cycle keeps this choice.
            WasPinned = IsPinned = true;
        }

        void ToggleButton_OnUnchecked(object sender, RoutedEventArgs e)
        {
            // Unchecking clears the saved pin too, so showing again does not re-pin.
            WasPinned = IsPinned = false;
        }

        // ReSharper disable once StyleCop.SA1600
        [ComImport]
        [Guid("6D5140C1-7436-11CE-8034-00AA006009FA")]
        [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
        interface IOleServiceProvider
        {
            /// <summary>
            /// PreserveSig returns the HRESULT instead of throwing on failure.
            /// </summary>
            [PreserveSig]
            int QueryService([In] ref System.Guid guidService, [In] ref System.Guid riid,
                [MarshalAs(UnmanagedType.IDispatch)] out object ppvObject);
        }
    }
}
