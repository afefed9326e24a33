/*
 * Hosts a Windows Forms blade-section viewer inside a WPF control and links it to a BladeSection,
 * with undo and redo for edits. The constructor configures the viewer box and subscribes to its
 * mouse-up and point-selection events. Dependency properties carry the section, display toggles
 * and colors, and OnPropertyChanged forwards each change to MySectionViewCtrl or its
 * MySectionViewBox. Each edit first records an undo item through markUndo, and the InhibitUndoRedo
 * flag stops the Section's own change events from recording extra items during bulk operations.
 * Selection and section-property changes are raised again as bubbling routed events for parent
 * elements.
 */
using BladeScanRT.Controls.BladeNominalsSectionViewCtrl.UndoRedo;
using BladeScanRT.Models;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Forms;
using CytaVik.CustomCommands.Blade;
using Color = System.Drawing.Color;

namespace BladeScanRT.Controls.BladeNominalsSectionViewCtrl
{
    /// <summary>
    /// Interaction logic for SectionViewControl.xaml
    /// </summary>
    public partial class SectionViewControl : System.Windows.Controls.UserControl
    {
        /// <summary>
        /// Holds the undo and redo stacks for the current Section; the stacks are reset whenever
        /// Section is replaced.
        /// </summary>
        UndoRedoManager undoRedoManager = new UndoRedoManager();
        public SectionViewControl()
        {
            InitializeComponent();
            // Sets the light palette before any theme property is read. It also assigns the
            // BackColor dependency property, which runs OnPropertyChanged and forwards that color
            // to the box again.
            applyLightColorTheme();

            // The box options below are fixed here and are not exposed as dependency properties,
            // except ShowVector, ShowPathLine and the tolerance curve, which later property
            // changes can override.
            MySectionViewCtrl.MySectionViewBox.EnableAutomatedEffect = false;

            MySectionViewCtrl.MySectionViewBox.EnabledPanMove = true;
            MySectionViewCtrl.MySectionViewBox.EnabledPickupCircle = false;
            MySectionViewCtrl.MySectionViewBox.EnabledPickupCurve = false;
            MySectionViewCtrl.MySectionViewBox.EnabledPickupLine = false;
            MySectionViewCtrl.MySectionViewBox.EnabledPickupPoint = true;
            MySectionViewCtrl.MySectionViewBox.EnabledPickupPointInCurve = false;
            MySectionViewCtrl.MySectionViewBox.EnabledSelectPointsByWindow = true;
            MySectionViewCtrl.MySectionViewBox.EnabledShowCoordinateAxis = true;
            MySectionViewCtrl.MySectionViewBox.EnabledShowPointCoordinates = true;
            MySectionViewCtrl.MySectionViewBox.EnabledSmartFind = true;
            MySectionViewCtrl.MySectionViewBox.EnabledZoomWindow = true;
            MySectionViewCtrl.MySectionViewBox.EnableShowNomCurve = true;
            MySectionViewCtrl.MySectionViewBox.DisplayPrecision = 3;
            MySectionViewCtrl.MySectionViewBox.MyScalePercentage = .9;
            MySectionViewCtrl.MySectionViewBox.PointRadius = 1;
            MySectionViewCtrl.MySectionViewBox.PointSizeRadius = 3;
            MySectionViewCtrl.MySectionViewBox.SelectedPointRadius = 3;
            MySectionViewCtrl.MySectionViewBox.CurveLineWidth = 1.5;

            MySectionViewCtrl.MySectionViewBox.ShowPathLine = true;
            MySectionViewCtrl.MySectionViewBox.ShowPathLineArrowDistance= 14;
            MySectionViewCtrl.MySectionViewBox.ShowVector = true;
            MySectionViewCtrl.MySectionViewBox.VectorLengthInPixel = 16;
            MySectionViewCtrl.MySectionViewBox.ZoomWindowLineWidth = 0.75;
            MySectionViewCtrl.MySectionViewBox.ShowToleranceCurve = true;
            MySectionViewCtrl.MySectionViewBox.CircleLineWidth = 0.75;
            MySectionViewCtrl.BorderStyle = BorderStyle.None;

            // Scales drawing against a 1080-pixel-high primary screen, and never below 1. For
            // example, a 2160-pixel screen gives 2.0, and a 768-pixel screen gives 0.71, which is
            // raised to 1.0.
            var displayScale = Screen.PrimaryScreen.Bounds.Height/1080.0;
            if(displayScale < 1.0) displayScale = 1.0;
            MySectionViewCtrl.MySectionViewBox.DisplayFactor = displayScale;

            initialSectionViewControlEvents();
        }

        /// <summary>
        /// While true, both markUndo overloads return at once. This lets one user action be
        /// recorded as a single snapshot even if Section raises several property-change events
        /// during it.
        /// </summary>
        public bool InhibitUndoRedo { get; set; } = false;

        //---------------- Section View Stuff

        #region Dependency Properties
        public static readonly DependencyProperty SectionProperty =
            DependencyProperty.Register(nameof(Section), typeof(BladeSection), typeof(SectionViewControl)
                , new PropertyMetadata());
        /// <summary>
        /// Setting this runs the Section branch of OnPropertyChanged, which passes the section to
        /// the viewer, subscribes to its property events and clears the undo history.
        /// </summary>
        public BladeSection Section
        {
            get => (BladeSection)GetValue(SectionProperty);
            set => SetValue(SectionProperty, value);
        }

        public static readonly DependencyProperty DarkThemeProperty =
            DependencyProperty.Register(nameof(DarkTheme), typeof(bool), typeof(SectionViewControl)
                , new PropertyMetadata(false));
        public bool DarkTheme
        {
            get => (bool)GetValue(DarkThemeProperty);
            set => SetValue(DarkThemeProperty, value);
        }


        public static readonly DependencyProperty ShowVectorProperty =
            DependencyProperty.Register(nameof(ShowVector), typeof(bool), typeof(SectionViewControl)
                , new PropertyMetadata(true));
        public bool ShowVector
        {
            get => (bool)GetValue(ShowVectorProperty);
            set => SetValue(ShowVectorProperty, value);
        }

        public static readonly DependencyProperty ShowPathLineProperty =
            DependencyProperty.Register(nameof(ShowPathLine), typeof(bool), typeof(SectionViewControl)
                , new PropertyMetadata(true));
        public bool ShowPathLine
        {
            get => (bool)GetValue(ShowPathLineProperty);
            set => SetValue(ShowPathLineProperty, value);
        }


        /// <summary>
        /// Kept in step with undoRedoManager after every record, undo, redo and reset, so bindings
        /// such as button enablement can follow it.
        /// </summary>
        public static readonly DependencyProperty CanUndoProperty =
            DependencyProperty.Register(nameof(CanUndo), typeof(bool), typeof(SectionViewControl)
                , new PropertyMetadata(false));
        public bool CanUndo
        {
            get => (bool)GetValue(CanUndoProperty);
            set => SetValue(CanUndoProperty, value);
        }

        public static readonly DependencyProperty CanRedoProperty =
            DependencyProperty.Register(nameof(CanRedo), typeof(bool), typeof(SectionViewControl)
                , new PropertyMetadata(false));
        public bool CanRedo
        {
            get => (bool)GetValue(CanRedoProperty);
            set => SetValue(CanRedoProperty, value);
        }

        public static readonly DependencyProperty ShowToleranceProperty =
            DependencyProperty.Register(nameof(ShowTolerance), typeof(bool), typeof(SectionViewControl)
                , new PropertyMetadata(true));
        public bool ShowTolerance
        {
            get => (bool)GetValue(ShowToleranceProperty);
            set => SetValue(ShowToleranceProperty, value);
        }



        /// <summary>
        /// Also written by the theme methods, so switching DarkTheme overwrites any value a caller
        /// set earlier.
        /// </summary>
        public static readonly DependencyProperty BackColorProperty =
            DependencyProperty.Register(nameof(BackColor), typeof(Color), typeof(SectionViewControl)
                , new PropertyMetadata(Color.DarkGray));
        public Color BackColor
        {
            get => (Color)GetValue(BackColorProperty);
            set => SetValue(BackColorProperty, value);
        }

        public static readonly DependencyProperty InactiveCurveColorProperty =
            DependencyProperty.Register(nameof(InactiveCurveColor), typeof(Color), typeof(SectionViewControl)
                , new PropertyMetadata(Color.LawnGreen));
        public Color InactiveCurveColor
        {
            get => (Color)GetValue(InactiveCurveColorProperty);
            set => SetValue(InactiveCurveColorProperty, value);
        }

        public static readonly DependencyProperty InactiveVectorColorProperty =
            DependencyProperty.Register(nameof(InactiveVectorColor), typeof(Color), typeof(SectionViewControl)
                , new PropertyMetadata(Color.Gray));
        public Color InactiveVectorColor
        {
            get => (Color)GetValue(InactiveVectorColorProperty);
            set => SetValue(InactiveVectorColorProperty, value);
        }

        public static readonly DependencyProperty SelectedObjectColorProperty =
            DependencyProperty.Register(nameof(SelectedObjectColor), typeof(Color), typeof(SectionViewControl)
                , new PropertyMetadata(Color.Red));
        public Color SelectedObjectColor
        {
            get => (Color)GetValue(SelectedObjectColorProperty);
            set => SetValue(SelectedObjectColorProperty, value);
        }

        public static readonly DependencyProperty ActiveVectorColorProperty =
            DependencyProperty.Register(nameof(ActiveVectorColor), typeof(Color), typeof(SectionViewControl)
                , new PropertyMetadata(Color.White));
        public Color ActiveVectorColor
        {
            get => (Color)GetValue(ActiveVectorColorProperty);
            set => SetValue(ActiveVectorColorProperty, value);
        }

        public static readonly DependencyProperty CoordinatesAxisColorProperty =
            DependencyProperty.Register(nameof(CoordinatesAxisColor), typeof(Color), typeof(SectionViewControl)
                , new PropertyMetadata(Color.White));
        public Color CoordinatesAxisColor
        {
            get => (Color)GetValue(CoordinatesAxisColorProperty);
            set => SetValue(CoordinatesAxisColorProperty, value);
        }

        public static readonly DependencyProperty CoordinatesTextColorProperty =
            DependencyProperty.Register(nameof(CoordinatesTextColor), typeof(Color), typeof(SectionViewControl)
                , new PropertyMetadata(Color.White));
        public Color CoordinatesTextColor
        {
            get => (Color)GetValue(CoordinatesTextColorProperty);
            set => SetValue(CoordinatesTextColorProperty, value);
        }

        public static readonly DependencyProperty PathLineColorProperty =
            DependencyProperty.Register(nameof(PathLineColor), typeof(Color), typeof(SectionViewControl)
                , new PropertyMetadata(Color.DarkGray));
        public Color PathLineColor
        {
            get => (Color)GetValue(PathLineColorProperty);
            set => SetValue(PathLineColorProperty, value);
        }

        public static readonly DependencyProperty ZoomWindowRectangleColorProperty =
            DependencyProperty.Register(nameof(ZoomWindowRectangleColor), typeof(Color), typeof(SectionViewControl)
                , new PropertyMetadata(Color.DarkGray));
        public Color ZoomWindowRectangleColor
        {
            get => (Color)GetValue(ZoomWindowRectangleColorProperty);
            set => SetValue(ZoomWindowRectangleColorProperty, value);
        }

        public static readonly DependencyProperty NosePointColorProperty =
            DependencyProperty.Register(nameof(NosePointColor), typeof(Color), typeof(SectionViewControl)
                , new PropertyMetadata(Color.Yellow));
        public Color NosePointColor
        {
            get => (Color)GetValue(NosePointColorProperty);
            set => SetValue(NosePointColorProperty, value);
        }

        public static readonly DependencyProperty TailPointColorProperty =
            DependencyProperty.Register(nameof(TailPointColor), typeof(Color), typeof(SectionViewControl)
                , new PropertyMetadata(Color.LightPink));
        public Color TailPointColor
        {
            get => (Color)GetValue(TailPointColorProperty);
            set => SetValue(TailPointColorProperty, value);
        }
        #endregion

        #region Routed Events
        public class SelectedIndicesChangedEventArgs : RoutedEventArgs
        {
            /// <summary>
            /// Null when the event was raised with a null array; otherwise it is a list holding the
            /// same indices as that array.
            /// </summary>
            public readonly List<int> selectedIndices;
            public SelectedIndicesChangedEventArgs(int[] indices) : base()
            {
                selectedIndices = null;
                if (indices != null)
                    selectedIndices = indices.ToList();
            }
        }

        public delegate void SelectedIndicesChangedEventHandler(object sender, SelectedIndicesChangedEventArgs e);
        /// <summary>
        /// Bubbles up the element tree from this control, so any ancestor can handle selection
        /// changes without a direct reference to the control.
        /// </summary>
        public static RoutedEvent SelectedIndicesChangedEvent = EventManager.RegisterRoutedEvent("SelectedIndicesChanged"
            , RoutingStrategy.Bubble, typeof(SelectedIndicesChangedEventHandler), typeof(SectionViewControl));

        public event SelectedIndicesChangedEventHandler SelectedIndicesChanged
        {
            add { AddHandler(SelectedIndicesChangedEvent, value); }
            remove { RemoveHandler(SelectedIndicesChangedEvent, value); }
        }

        public class SectionPropertyChangedEventArgs : RoutedEventArgs
        {
            public string PropertyName { get; }
            public object NewValue { get; }
            public object OldValue { get; }
            public SectionPropertyChangedEventArgs(string propertyName, object newValue, object oldValue) : base()
            {
                PropertyName = propertyName;
                NewValue = newValue;
                OldValue = oldValue;
            }
        }

        public delegate void SectionPropertyChangedEventHandler(object sender, SectionPropertyChangedEventArgs e);
        /// <summary>
        /// Carries the property name together with the old and new values reported by BladeSection,
        /// so parent elements can react to nose, tail or other section edits.
        /// </summary>
        public static RoutedEvent SectionPropertyChangedEvent = EventManager.RegisterRoutedEvent("SectionPropertyChanged"
            , RoutingStrategy.Bubble, typeof(SectionPropertyChangedEventHandler), typeof(SectionViewControl));

        public event SectionPropertyChangedEventHandler SectionPropertyChanged
        {
            add { AddHandler(SectionPropertyChangedEvent, value); }
            remove { RemoveHandler(SectionPropertyChangedEvent, value); }
        }

        /// <summary>
        /// Called once from the constructor. The box raises mouse-up and the end of a point
        /// selection, and both are routed through this control.
        /// </summary>
        private void initialSectionViewControlEvents()
        {
            MySectionViewCtrl.MySectionViewBox.MouseUp += SectionViewControl_MouseUp;
            MySectionViewCtrl.MySectionViewBox.SelectPointsFinished += selectedPointsFinished;
        }


        /// <summary>
        /// Wraps the indices in the routed-event args and raises them from this control, so the
        /// bubbling starts here.
        /// </summary>
        private void raiseSelectedIndicesChangedEvent(int[] indices)
        {
            SectionViewControl.SelectedIndicesChangedEventArgs e =
                    new SectionViewControl.SelectedIndicesChangedEventArgs(indices) { RoutedEvent = SelectedIndicesChangedEvent };
            RaiseEvent(e);

        }
        /// <summary>
        /// Runs when the box finishes a point selection, for example a window-select. Selections
        /// that match what is already marked are ignored, so they create no undo entries or events.
        /// </summary>
        private void selectedPointsFinished(object sender, SectionViewBox.SelectPointsFinishedEventArgs e)
        {
            if (!isSelectedIndicesChanged(e.SelectedIndices.ToList())) return;

            // A snapshot is recorded before the event is raised, so undo can return to the section
            // state from before this selection.
            markUndo(new UndoRedoSection(Section, this),true); // true = clearRedoStack

            raiseSelectedIndicesChangedEvent(e.SelectedIndices);
        }

        /// <summary>
        /// Handles BladeSection's own change notification. The old value goes to the undo stack and
        /// then both values are raised again as this control's routed event.
        /// </summary>
        private void sectionPropertyChanged(object sender, BladeSection.SectionPropertyChangedEventArgs e)
        {
            // Only the nose and tail properties handled in markUndo's switch produce an undo item;
            // any other property name records nothing but is still re-raised below.
            markUndo(e.PropertyName, e.OldValue);

            SectionViewControl.SectionPropertyChangedEventArgs ep =
                    new SectionViewControl.SectionPropertyChangedEventArgs(e.PropertyName, e.NewValue, e.OldValue)
                    { RoutedEvent = SectionPropertyChangedEvent };
            RaiseEvent(ep);
        }
        #endregion


        #region Event Handlers
        /// <summary>
        /// Each branch returns after handling its property, so only one property is processed per
        /// call. Most color branches only set the box property and do not invalidate it, unlike the
        /// three display toggles.
        /// </summary>
        protected override void OnPropertyChanged(DependencyPropertyChangedEventArgs e)
        {
            base.OnPropertyChanged(e);
            if (e.Property == SectionProperty)
            {
                // Forwards the new value, which may be null, before the null check, so the viewer
                // also receives a cleared section.
                MySectionViewCtrl.Section = Section;

                // Jump in only if a new section is there
                if (Section != null)
                {
                    // Removing the handler before adding it means that setting the same section
                    // again does not subscribe twice and record each change twice.
                    Section.SectionPropertyChanged -= sectionPropertyChanged;
                    Section.SectionPropertyChanged += sectionPropertyChanged;
                }
                // The stored undo items were built from the previous section, so the stacks are
                // cleared and the CanUndo and CanRedo flags refreshed.
                undoRedoManager.reset();
                CanUndo = undoRedoManager.canUndo();
                CanRedo = undoRedoManager.canRedo();
                return;
            }
            if (e.Property == ShowVectorProperty)
            {
                // The toggle branches call Invalidate so the box repaints at once with the new
                // setting.
                MySectionViewCtrl.MySectionViewBox.ShowVector = ShowVector;
                MySectionViewCtrl.MySectionViewBox.Invalidate();
                return;
            }

            if (e.Property == ShowPathLineProperty)
            {
                MySectionViewCtrl.MySectionViewBox.ShowPathLine = ShowPathLine;
                MySectionViewCtrl.MySectionViewBox.Invalidate();
                return;
            }


            if (e.Property == ShowToleranceProperty)
            {
                MySectionViewCtrl.MySectionViewBox.ShowToleranceCurve = ShowTolerance;
                MySectionViewCtrl.MySectionViewBox.Invalidate();
                return;
            }
            if (e.Property == BackColorProperty)
            {
                MySectionViewCtrl.MySectionViewBox.BackColor = BackColor;
                return;
            }
            if (e.Property == InactiveCurveColorProperty)
            {
                MySectionViewCtrl.MySectionViewBox.ColorInactiveCurve = InactiveCurveColor;
                return;
            }
            if (e.Property == InactiveVectorColorProperty)
            {
                MySectionViewCtrl.MySectionViewBox.ColorVector = InactiveVectorColor;
                return;
            }
            if (e.Property == SelectedObjectColorProperty)
            {
                MySectionViewCtrl.MySectionViewBox.ColorSelectedObject = SelectedObjectColor;
                return;
            }
            if (e.Property == ActiveVectorColorProperty)
            {
                MySectionViewCtrl.MySectionViewBox.ColorActiveVector = ActiveVectorColor;
                return;
            }
            if (e.Property == CoordinatesAxisColorProperty)
            {
                MySectionViewCtrl.MySectionViewBox.ColorCoordinatesAxis = CoordinatesAxisColor;
                return;
            }
            if (e.Property == CoordinatesTextColorProperty)
            {
                MySectionViewCtrl.MySectionViewBox.ColorPointCoordinateString = CoordinatesTextColor;
                return;
            }
            if (e.Property == ZoomWindowRectangleColorProperty)
            {
                MySectionViewCtrl.MySectionViewBox.ColorZoomWindowRectangle = ZoomWindowRectangleColor;
                return;
            }
            if (e.Property == PathLineColorProperty)
            {
                MySectionViewCtrl.MySectionViewBox.ColorPathLine = PathLineColor;
                return;
            }
            if (e.Property == NosePointColorProperty)
            {
                MySectionViewCtrl.MySectionViewBox.ColorOfNosePoint = NosePointColor;
                return;
            }
            if (e.Property == TailPointColorProperty)
            {
                MySectionViewCtrl.MySectionViewBox.ColorOfTailPoint = TailPointColor;
                return;
            }
            // DarkTheme is checked last and has no return, because nothing follows it.
            if(e.Property == DarkThemeProperty)
            {
                applyColorTheme();
            }
        }
        #endregion

        /// <summary>
        /// Re-exposes the box's Windows Forms mouse-up as a plain CLR event. The sender passed on
        /// is the box, not this control.
        /// </summary>
        public event MouseEventHandler SectionViewControlMouseUp;
        private void SectionViewControl_MouseUp(object sender, MouseEventArgs e)
        {
            SectionViewControlMouseUp?.Invoke(sender, e);
        }

        //------------------------------- Button Functions
        #region Button Functions
        public void flipAllVectors()
        {
            // Each of the edit operations below records a snapshot of the current section and
            // clears the redo stack before changing anything, so undo returns to the state from
            // before the operation.
            markUndo(new UndoRedoSection(Section, this), true); // true = clearRedoStack

            MySectionViewCtrl.flipAllVectors();
        }

        public void flipVectors()
        {
            markUndo(new UndoRedoSection(Section, this), true); // true = clearRedoStack

            MySectionViewCtrl.flipVectors();
        }

        public void setTolerances(double mTol, double pTol)
        {
            markUndo(new UndoRedoSection(Section, this), true); // true = clearRedoStack

            MySectionViewCtrl.setTolerances(mTol, pTol);
        }

        /// <summary>
        /// Unlike the flip and tolerance operations, this one sets InhibitUndoRedo while it runs.
        /// Any section property changes it causes are then covered by the single snapshot taken
        /// above.
        /// </summary>
        public void reverseDirection()
        {
            markUndo(new UndoRedoSection(Section, this), true); // true = clearRedoStack

            InhibitUndoRedo = true;
            MySectionViewCtrl.reverseDirection();
            InhibitUndoRedo = false;
        }

        public void removePoints()
        {
            markUndo(new UndoRedoSection(Section, this), true); // true = clearRedoStack

            InhibitUndoRedo = true;
            MySectionViewCtrl.removePoints();
            InhibitUndoRedo = false;
        }

        /// <summary>
        /// Returns true only when no zoom window, no window select or unselect and no active point
        /// is in progress in the box, so a menu would not interrupt an ongoing mouse interaction.
        /// </summary>
        public bool canShowMenu()
        {
            return !MySectionViewCtrl.MySectionViewBox.ZoomWindowNow &&
                   !MySectionViewCtrl.MySectionViewBox.SelectPointsByWindow &&
                   !MySectionViewCtrl.MySectionViewBox.UnSelectPointsByWindow &&
                   MySectionViewCtrl.MySectionViewBox.ActivePoint == null;
        }
        #endregion

        #region Undo/Redo
        /// <summary>
        /// Records a whole-section item. clearRedoStack is true for new edits, while redo passes
        /// false directly to the manager so the remaining redo history is kept.
        /// </summary>
        private void markUndo(IUndoRedo undoRedoItem, bool clearRedoStack = true)
        {
            if (InhibitUndoRedo) return;
            undoRedoManager.addUndo(undoRedoItem, clearRedoStack);
            CanUndo = undoRedoManager.canUndo();
            CanRedo = undoRedoManager.canRedo();
        }

        /// <summary>
        /// Builds a single-property undo item from the value the property had before the change.
        /// The switch matches exact property-name strings, so a renamed property in BladeSection
        /// would stop being recorded without any error.
        /// </summary>
        private void markUndo(string propertyName, object value)
        {
            if (InhibitUndoRedo) return;

            IUndoRedo undoRedoItem = null;
            switch(propertyName)
            {
                case "TailEndType":
                    // value is unboxed to the type of the matching property: an enum for the end
                    // types and an int for the point indices.
                    undoRedoItem = new UndoRedoTailEndType(this, (SectionTypeEnum)value);
                    break;
                case "NoseEndType":
                    undoRedoItem = new UndoRedoNoseEndType(this, (SectionTypeEnum)value);
                    break;
                case "TailPointIndex1":
                    undoRedoItem = new UndoRedoTailPointIndex1(this, (int)value);
                    break;
                case "TailPointIndex2":
                    undoRedoItem = new UndoRedoTailPointIndex2(this, (int)value);
                    break;
                case "NosePointIndex1":
                    undoRedoItem = new UndoRedoNosePointIndex1(this,(int)value);
                    break;
                case "NosePointIndex2":
                    undoRedoItem = new UndoRedoNosePointIndex2(this, (int)value);
                    break;
                default:
                    break;
            }

            // Null means the property name is not in the switch. The stacks are then left alone
            // and CanUndo and CanRedo stay unchanged.
            if(undoRedoItem != null)
            {
                // A property change is always a new edit, so the redo stack is cleared.
                undoRedoManager.addUndo(undoRedoItem, true);
                CanUndo = undoRedoManager.canUndo();
                CanRedo = undoRedoManager.canRedo();
            }
        }

        /// <summary>
        /// Saves the current state onto the redo stack and then restores the top undo item.
        /// InhibitUndoRedo stays true throughout, so the property events fired by the restore are
        /// not recorded as new edits.
        /// </summary>
        public void undo()
        {
            InhibitUndoRedo = true;
            var undoRedoItem = new UndoRedoSection(Section, this);
            undoRedoManager.addRedo(undoRedoItem);
            undoRedoManager.undo();
            // The restored section may have different marked points, so the box's current
            // selection is raised again for listeners.
            raiseSelectedIndicesChangedEvent(MySectionViewCtrl.MySectionViewBox.SelectedIndices);
            CanUndo = undoRedoManager.canUndo();
            CanRedo = undoRedoManager.canRedo();
            InhibitUndoRedo = false;
        }

        /// <summary>
        /// Works like undo in reverse: the current state is pushed onto the undo stack without
        /// clearing redo, and then the top redo item is restored.
        /// </summary>
        public void redo()
        {
            InhibitUndoRedo = true;
            var undoRedoItem = new UndoRedoSection(Section, this);
            // Passing false keeps the rest of the redo history, so several redos can follow each
            // other.
            undoRedoManager.addUndo(undoRedoItem, false);  // false = no clearing of redo stack
            undoRedoManager.redo();
            raiseSelectedIndicesChangedEvent(MySectionViewCtrl.MySectionViewBox.SelectedIndices);
            CanUndo = undoRedoManager.canUndo();
            CanRedo = undoRedoManager.canRedo();
            InhibitUndoRedo = false;
        }
        #endregion
        //------------------------------- Functions

        #region Color Theme
        private void applyColorTheme()
        {
            // Theme colors are written straight to the box. Of the color dependency properties,
            // only BackColor is updated to match the theme.
            if (DarkTheme) applyDarkColorTheme();
            else applyLightColorTheme();
            // The border is set to none and the box repainted after either palette is applied.
            MySectionViewCtrl.MySectionViewBox.BorderStyle = BorderStyle.None;
            MySectionViewCtrl.MySectionViewBox.Invalidate();
        }


        /// <summary>
        /// Dark palette. Active vectors are white, and nose and tail points use light blue and
        /// sea-green to stand out on the dark slate background.
        /// </summary>
        private void applyDarkColorTheme()
        {
            MySectionViewCtrl.MySectionViewBox.BackColor = Color.DarkSlateGray;
            BackColor = Color.DarkSlateGray;
            MySectionViewCtrl.MySectionViewBox.ColorActiveCurve = Color.Orange;
            MySectionViewCtrl.MySectionViewBox.ColorInactiveCurve = Color.GreenYellow;
            MySectionViewCtrl.MySectionViewBox.ColorSelectedObject = Color.Red;
            MySectionViewCtrl.MySectionViewBox.ColorUnselectedObject = Color.DarkGray;
            MySectionViewCtrl.MySectionViewBox.ColorZoomWindowRectangle = Color.Gray;
            MySectionViewCtrl.MySectionViewBox.ColorCoordinatesAxis = Color.White;
            MySectionViewCtrl.MySectionViewBox.ColorPointCoordinateString = Color.White;
            MySectionViewCtrl.MySectionViewBox.ColorOfNosePoint = Color.LightSkyBlue;
            MySectionViewCtrl.MySectionViewBox.ColorOfTailPoint = Color.LightSeaGreen;
            MySectionViewCtrl.MySectionViewBox.ColorPathLine = Color.Gray;
            MySectionViewCtrl.MySectionViewBox.ColorResequencePoints = Color.DarkMagenta;
            MySectionViewCtrl.MySectionViewBox.ColorSelectPointsRectangle = Color.Gray;
            MySectionViewCtrl.MySectionViewBox.ColorTopic = Color.SeaGreen;
            MySectionViewCtrl.MySectionViewBox.ColorVector = Color.DarkGray;
            MySectionViewCtrl.MySectionViewBox.ColorActiveVector = Color.White;
        }

        /// <summary>
        /// Light palette, also applied from the constructor. It uses a blue selection color and
        /// dark red and red for the active and inactive curves.
        /// </summary>
        private void applyLightColorTheme()
        {
            MySectionViewCtrl.MySectionViewBox.BackColor = Color.LightGray;
            BackColor = Color.LightGray;
            MySectionViewCtrl.MySectionViewBox.ColorActiveCurve = Color.DarkRed;
            MySectionViewCtrl.MySectionViewBox.ColorInactiveCurve = Color.Red;
            MySectionViewCtrl.MySectionViewBox.ColorSelectedObject = Color.Blue;
            MySectionViewCtrl.MySectionViewBox.ColorUnselectedObject = Color.DarkGray;
            MySectionViewCtrl.MySectionViewBox.ColorZoomWindowRectangle = Color.Gray;
            MySectionViewCtrl.MySectionViewBox.ColorCoordinatesAxis = Color.Gray;
            MySectionViewCtrl.MySectionViewBox.ColorPointCoordinateString = Color.DarkSlateGray;
            MySectionViewCtrl.MySectionViewBox.ColorOfNosePoint = Color.Blue;
            MySectionViewCtrl.MySectionViewBox.ColorOfTailPoint = Color.Green;
            MySectionViewCtrl.MySectionViewBox.ColorPathLine = Color.Gray;
            MySectionViewCtrl.MySectionViewBox.ColorResequencePoints = Color.DarkMagenta;
            MySectionViewCtrl.MySectionViewBox.ColorSelectPointsRectangle = Color.Gray;
            MySectionViewCtrl.MySectionViewBox.ColorTopic = Color.SeaGreen;
            MySectionViewCtrl.MySectionViewBox.ColorVector = Color.DarkGray;
            MySectionViewCtrl.MySectionViewBox.ColorActiveVector = Color.Blue;
        }
        #endregion

        #region Internal
        public void refresh()
        {
            // Redraws the viewer from the current Section, for example after an in-place copy.
            MySectionViewCtrl.drawSection(Section);
        }

        /// <summary>
        /// Replaces the contents of the current Section with those of inSection as one undoable
        /// step. Section must already be set, because copyFrom is called on it.
        /// </summary>
        public void updateSection(BladeSection inSection)
        {
            markUndo(new UndoRedoSection(Section, this), true); // true = clearRedoStack

            // copyFrom may raise several property events; the flag keeps them from adding items
            // beyond the snapshot above.
            InhibitUndoRedo = true;
            Section.copyFrom(inSection);
            InhibitUndoRedo = false;
            refresh();
        }


        /// <summary>
        /// Returns true when indices, assumed to be in ascending order, differ from the set of
        /// points marked in Section. Null means there is nothing to compare and returns false.
        /// </summary>
        private bool isSelectedIndicesChanged(List<int> indices)
        {
            if (indices == null) return false;

            // Check for number of marked points
            int cnt = 0;
            // First test: the number of marked points must equal the number of indices, otherwise
            // the selection has changed.
            for (int i = 0; i < Section.Points.Count; i++)
            {
                if (Section.Points[i].IsMarked)
                    cnt++;
            }
            if (cnt != indices.Count) return true;

            // Ensure all marked points are in the list
            int j = 0;
            // Second test: j moves forward over the points once across all indices. Between the
            // previous index and the current one, no point may be marked, and the point at the
            // index itself must be marked.
            foreach (var index in indices)
            {
                for (; j < Section.Points.Count; j++)
                {
                    // A marked point before the current index is a point that is marked but not in
                    // the list.
                    if (j < index && Section.Points[j].IsMarked) return true;
                    if (j == index && !Section.Points[j].IsMarked) return true;
                    // Reached when j equals index and the point is marked. j then steps past it
                    // and the search continues with the next index. Example: marked points {1,3}
                    // with indices [1,3] pass both checks, but with indices [1,2] point 2 is
                    // unmarked and the method returns true.
                    if (j >= index)
                    {
                        j++; // go on to the next section index
                        break;
                    }
                }
            }

            // The counts matched and each listed index was marked with no unlisted marked points
            // in between, so the selection is unchanged.
            return false;
        }
        #endregion
    }
}
