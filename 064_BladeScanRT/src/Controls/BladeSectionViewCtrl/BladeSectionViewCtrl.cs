/*
 * Hosts an embedded section display inside a WPF user control and exposes its settings as
 * dependency properties. The constructor sets the inner view's interaction switches, drawing sizes
 * and a screen-based display factor, then subscribes to the view's zone-change and mouse-up
 * events. OnPropertyChanged pushes each handled property value into the display. The zone radius
 * also travels back: a zone change on the display is halved into HighDensityZoneRadius, and that
 * property change is doubled again on its way out. Mouse-up events from the view are re-raised to
 * outside listeners through BladeSectionViewCtrlMouseUp.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Forms.Integration;
using CytaVik.CustomCommands.Blade;
using CytaVik.Toolkit.MathTools;
using System.Drawing;


namespace BladeScanRT.Controls.BladeSectionViewCtrl {
    public partial class BladeSectionViewCtrl : UserControl {
        #region Fields

        #region Properties

        /// <summary>
        /// Section is only stored here; OnPropertyChanged has no branch for it, so setting it does
        /// not reach the embedded display.
        /// </summary>
        public static readonly DependencyProperty SectionProperty =
          DependencyProperty.Register(
             "Section", typeof( BladeSection ),
             typeof( BladeSectionViewCtrl ));

        public BladeSection Section {
            get { return (BladeSection)GetValue( SectionProperty ); }
            set { SetValue( SectionProperty, value ); }
        }


        /// <summary>
        /// A new SectionData value is handed to the embedded control's SectionData in
        /// OnPropertyChanged.
        /// </summary>
        public static readonly DependencyProperty SectionDataProperty =
                  DependencyProperty.Register(
                     "SectionData", typeof( BladeSectionData ),
                     typeof( BladeSectionViewCtrl ));

        public BladeSectionData SectionData {
            get { return (BladeSectionData)GetValue( SectionDataProperty ); }
            set { SetValue( SectionDataProperty, value ); }
        }

        public static readonly DependencyProperty DarkThemeProperty =
            DependencyProperty.Register(
             "DarkTheme", typeof( bool ),
             typeof( BladeSectionViewCtrl ), new PropertyMetadata( false ) );

        public bool DarkTheme {
            get { return (bool)GetValue( DarkThemeProperty ); }
            set { SetValue( DarkThemeProperty, value ); }
        }

        /// <summary>
        /// Typed as System.Drawing.Color because the value is assigned directly to the WinForms
        /// view's BackColor. The DarkGray default stays in the property; the view only receives a
        /// colour once the value changes.
        /// </summary>
        public static readonly DependencyProperty BackColorProperty =
          DependencyProperty.Register(
             "BackColor", typeof( Color ),
             typeof( BladeSectionViewCtrl ), new PropertyMetadata( Color.DarkGray ) );

        public Color BackColor {
            get { return (Color)GetValue( BackColorProperty ); }
            set { SetValue( BackColorProperty, value ); }
        }

        /// <summary>
        /// Holds half of the display's slow-zone radius: speedZoneChanged divides by
        /// decelerateFactor when storing, and OnPropertyChanged multiplies by it when sending the
        /// value back.
        /// </summary>
        public static readonly DependencyProperty HighDensityZoneRadiusProperty =
            DependencyProperty.Register(
            "HighDensityZoneRadius", typeof( double ),
            typeof( BladeSectionViewCtrl) );

        public double HighDensityZoneRadius {
            get { return (double)GetValue( HighDensityZoneRadiusProperty ); }
            set { SetValue( HighDensityZoneRadiusProperty, value ); }
        }

        /// <summary>
        /// SlowSpeedZonePercentage has no branch in OnPropertyChanged, so it is only stored on this
        /// control.
        /// </summary>
        public static readonly DependencyProperty SlowSpeedZonePercentageProperty =
            DependencyProperty.Register(
            "SlowSpeedZonePercentage", typeof( int ),
            typeof( BladeSectionViewCtrl ) );

        public int SlowSpeedZonePercentage {
            get { return (int)GetValue( SlowSpeedZonePercentageProperty ); }
            set { SetValue( SlowSpeedZonePercentageProperty, value ); }
        }

        public static readonly DependencyProperty MaxCPCircleRadiusProperty =
            DependencyProperty.Register(
            "MaxCPCircleRadius", typeof( double ),
            typeof( BladeSectionViewCtrl ) );

        public double MaxCPCircleRadius {
            get { return (double)GetValue( MaxCPCircleRadiusProperty ); }
            set { SetValue( MaxCPCircleRadiusProperty, value ); }
        }

        public static readonly DependencyProperty ShowSpeedZonePercentageProperty =
                 DependencyProperty.Register(
                    "ShowSpeedZonePercentageProperty", typeof( bool ),
                    typeof( BladeSectionViewCtrl ) );

        /// <summary>
        /// Setting this property in code also forwards the value to the embedded display. A binding
        /// or style writes through SetValue and skips this setter; OnPropertyChanged then forwards
        /// the value to the display.
        /// </summary>
        public bool ShowSpeedZonePercentage {
            get { return (bool)GetValue( ShowSpeedZonePercentageProperty ); }
            set {
                SetValue( ShowSpeedZonePercentageProperty, value );
                MySectionViewCtrl.ShowSpeedZonePercentage = value;
            }
        }

        /// <summary>
        /// Ratio between the display's slow-zone radius and HighDensityZoneRadius, used in both
        /// directions so the round trip returns the original radius.
        /// </summary>
        const double decelerateFactor = 2;

        #endregion Properties

        #endregion Fields

        #region Construction

        public
        BladeSectionViewCtrl() : base() {
            this.InitializeComponent();

            MySectionViewCtrl.MySectionView.EnabledPanMove = true;
            MySectionViewCtrl.MySectionView.EnabledPickupCircle = true;
            MySectionViewCtrl.MySectionView.EnabledPickupCurve = false;
            MySectionViewCtrl.MySectionView.EnabledPickupLine = false;
            MySectionViewCtrl.MySectionView.EnabledPickupPoint = true;
            MySectionViewCtrl.MySectionView.EnabledSmartFind = true;
            MySectionViewCtrl.MySectionView.EnabledZoomWindow = true;
            MySectionViewCtrl.MySectionView.MyScalePercentage = 0.9d;
            MySectionViewCtrl.MySectionView.PointSizeRadius = 3;
            MySectionViewCtrl.MySectionView.CurveLineWidth = 1.2d;
            MySectionViewCtrl.MySectionView.ZoomWindowLineWidth = 0.75d;

            MySectionViewCtrl.BorderStyle = System.Windows.Forms.BorderStyle.None;

            // Scales drawing to screens taller than 1080 pixels, with a floor of 1. A
            // 2160-pixel-high primary screen gives 2; a 768-pixel one gives 0.71, which is raised
            // to 1.
            double factor = (double)System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 1080.0;
            if (factor < 1) { factor = 1; }
            MySectionViewCtrl.MySectionView.DisplayFactor = factor;
            // Subscribing after InitializeComponent ensures the embedded view already exists when
            // the handlers are attached.
            initBladeSectionViewEvent();
        }

        #endregion Construction

        #region Methods

        /// <summary>
        /// Raised with the inner view as sender and with that view's mouse coordinates, not this
        /// control's.
        /// </summary>
        public event System.Windows.Forms.MouseEventHandler BladeSectionViewCtrlMouseUp;

        public void flip() {
            MySectionViewCtrl.flip();
        }
        /// <summary>
        /// Returns false while a zoom-window drag is in progress, so a context menu does not open
        /// over the rubber-band rectangle.
        /// </summary>
        public bool canShowMenu() {
            return !MySectionViewCtrl.MySectionView.ZoomWindowNow;
        }
        /// <summary>
        /// Runs only when DarkTheme changes value. It also overwrites the view's background, so
        /// whichever of DarkTheme or BackColor changed last decides the colour shown. Invalidate
        /// forces a repaint so the new colours appear at once.
        /// </summary>
        private void applyColorTheme() {
            if (DarkTheme == true) {
                MySectionViewCtrl.MySectionView.BackColor = Color.DarkSlateGray;
                MySectionViewCtrl.MySectionView.ColorActiveCurve = Color.Yellow;
                MySectionViewCtrl.MySectionView.ColorInactiveCurve = Color.LightGray;
                MySectionViewCtrl.MySectionView.ColorSelectedObject = Color.White;
                MySectionViewCtrl.MySectionView.ColorUnselectedObject = Color.DarkGray;
                MySectionViewCtrl.MySectionView.ColorZoomWindowRectangle = Color.Gray;
                MySectionViewCtrl.MySectionView.ColorCurveFill = Color.DarkCyan;
                MySectionViewCtrl.MySectionView.ColorCurveCrossLine = Color.DarkGray;
                MySectionViewCtrl.MySectionView.ColorMovePoint = Color.PaleTurquoise;
                MySectionViewCtrl.MySectionView.ColorCoordinatesAxis = Color.White;
            } else {
                MySectionViewCtrl.MySectionView.BackColor = Color.LightGray;
                MySectionViewCtrl.MySectionView.ColorActiveCurve = Color.Red;
                MySectionViewCtrl.MySectionView.ColorInactiveCurve = Color.DarkSlateGray;
                MySectionViewCtrl.MySectionView.ColorSelectedObject = Color.Blue;
                MySectionViewCtrl.MySectionView.ColorUnselectedObject = Color.DarkGray;
                MySectionViewCtrl.MySectionView.ColorZoomWindowRectangle = Color.Gray;
                MySectionViewCtrl.MySectionView.ColorCurveFill = Color.White;
                MySectionViewCtrl.MySectionView.ColorCurveCrossLine = Color.LightGray;
                MySectionViewCtrl.MySectionView.ColorMovePoint = Color.Blue;
                MySectionViewCtrl.MySectionView.ColorCoordinatesAxis = Color.DarkGray;
            }
            MySectionViewCtrl.MySectionView.BorderStyle = System.Windows.Forms.BorderStyle.None;

            MySectionViewCtrl.MySectionView.Invalidate();
        }

        private void initBladeSectionViewEvent() {
            MySectionViewCtrl.MySectionView.CPZoneChanged += new WAISectionViewBox.CPZoneChangeEventHandler( speedZoneChanged );
            MySectionViewCtrl.MySectionView.MouseUp += new System.Windows.Forms.MouseEventHandler(MySectionView_MouseUp);
        }

        /// <summary>
        /// Forwards only when at least one handler is attached, avoiding a call on a null delegate.
        /// </summary>
        private void MySectionView_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e) {
            if (BladeSectionViewCtrlMouseUp != null) {
                BladeSectionViewCtrlMouseUp(sender, e );
            }
        }

        private void speedZoneChanged( object sender, WAISectionViewBox.CPZoneChangedEventArgs e ) {
            // Stores half the radius reported by the display. A zone radius of 40 becomes
            // HighDensityZoneRadius 20; that change then runs OnPropertyChanged, which sends 20 ×
            // 2 = 40 back to SlowZoneRadius.
            HighDensityZoneRadius = e.Radius * 1 / decelerateFactor;
        }

        /// <summary>
        /// WPF calls this only when a dependency property's effective value changes, so assigning
        /// the value a property already holds pushes nothing to the display. Each branch copies one
        /// property into the embedded control.
        /// </summary>
        protected override void OnPropertyChanged( DependencyPropertyChangedEventArgs e ) {
            base.OnPropertyChanged( e );

            if (e.Property == SectionDataProperty) {
                MySectionViewCtrl.SectionData = SectionData;
            } else if (e.Property == BackColorProperty) {
                MySectionViewCtrl.MySectionView.BackColor = BackColor;
            } else if (e.Property == DarkThemeProperty) {
                applyColorTheme();
            } else if (e.Property == HighDensityZoneRadiusProperty) {
                // Converts back to the display's scale. HighDensityZoneRadius 15 sets
                // SlowZoneRadius to 30.
                MySectionViewCtrl.SlowZoneRadius = HighDensityZoneRadius * decelerateFactor;
            } else if (e.Property == MaxCPCircleRadiusProperty) {
                MySectionViewCtrl.MaxCPCircleRadius = MaxCPCircleRadius;
            } else if (e.Property == ShowSpeedZonePercentageProperty) {
                // This branch covers values set through bindings or styles, which skip the CLR
                // setter. When the setter is used, the display receives the value there as well as
                // here.
                MySectionViewCtrl.ShowSpeedZonePercentage = ShowSpeedZonePercentage;
            }
        }
        #endregion Methods
    }
}
