/*
 * A drop-down menu control: a button (Btn) opens a Popup whose content is the Menu element, and a
 * small triangle points from the popup toward the button. Layout handling waits until the menu has
 * a real width, then positions the popup for the chosen Placement and calls CreateArrow to build
 * the triangle geometry. CreateArrow draws into TopLittleBlackTriangle for the two bottom
 * placements and into BottomLittleBlackTriangle for the two top placements, and non-null Data on
 * either triangle stops further repositioning. A left-button release inside the popup closes it
 * unless StaysOpen is true.
 */
namespace PcDmisViews.Views
{
    using System;
    using System.ComponentModel;
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Controls.Primitives;
    using System.Windows.Input;
    using System.Windows.Media;

    public partial class MenuBar : UserControl
    {
        /// <summary>
        /// Where the popup sits relative to the button: above or below it, aligned with the
        /// button's left or right edge.
        /// </summary>
        public enum Position
        {
            TopLeft, TopRight, BottomLeft, BottomRight
        }

        /// <summary>
        /// Tolerance for treating the menu's ActualWidth as zero, meaning it has not been measured
        /// yet.
        /// </summary>
        public const double Epsilon = 0.0000001;
        /// <summary>
        /// Registered so the button style can be set from XAML, styles or bindings; the change
        /// callback copies it onto the inner button.
        /// </summary>
        public static DependencyProperty ButtonStyleProperty = DependencyProperty.Register("ButtonStyle", typeof(Style), typeof(MenuBar), new PropertyMetadata(ButtonStylePropertyChanged));
        /// <summary>
        /// Set while OnLayoutUpdated runs, so a nested call caused by its own property changes
        /// returns at once.
        /// </summary>
        private bool _reentry = false;

        /// <summary>
        /// DefaultValue attributes only describe defaults to designers and serializers; the
        /// constructor assigns the same values itself.
        /// </summary>
        [DefaultValue(Position.BottomLeft)]
        public Position Placement { get; set; }

        [DefaultValue(20.0)]
        public double ArrowWidth { get; set; }

        [DefaultValue(10.0)]
        public double ArrowHeight { get; set; }

        [DefaultValue(false)]
        public bool StaysOpen { get; set; }

        public object ButtonContent
        {
            get { return this.Btn.Content; }
            set { this.Btn.Content = value; }
        }

        public FrameworkElement Menu
        {
            // Returns null when the popup's content is not a FrameworkElement, and OnLayoutUpdated
            // treats that as having no menu.
            get { return this.PopupContent.Content as FrameworkElement; }
            set { this.PopupContent.Content = value; }
        }

        public Style ButtonStyle
        {
            get { return (Style)this.GetValue(ButtonStyleProperty); }
            set { this.SetValue(ButtonStyleProperty, value); }
        }

        private static void ButtonStylePropertyChanged(DependencyObject iD, DependencyPropertyChangedEventArgs iE)
        {
            MenuBar menuBar = iD as MenuBar;
            if (menuBar != null)
            {
                // The incoming style replaces the one Btn had, and a null value clears it.
                menuBar.Btn.Style = (Style)iE.NewValue;
            }
        }

        public MenuBar()
        {
            this.InitializeComponent();

            this.ArrowWidth = 20;
            this.ArrowHeight = 10;
            this.StaysOpen = false;
            this.Placement = Position.BottomLeft;

            this.Popup.PreviewMouseLeftButtonUp += this.PopupMouseUp;
        }

        private void OnLayoutUpdated(object iSender, EventArgs iE)
        {
            if (this._reentry)
            {
                return;
            }

            this._reentry = true;

            // The work runs only after the menu has a nonzero width and before any arrow exists;
            // once CreateArrow sets either triangle's Data, later layout passes skip this block,
            // so changing Placement or ArrowWidth afterwards does not reposition anything.
            if (this.Menu != null && (Math.Abs(this.Menu.ActualWidth - 0.0) > Epsilon) && this.TopLittleBlackTriangle.Data == null && this.BottomLittleBlackTriangle.Data == null)
            {
                // The arrow is never wider than the menu: with a 15-wide menu, an ArrowWidth of 20
                // becomes 15.
                if (this.ArrowWidth > this.Menu.ActualWidth)
                {
                    this.ArrowWidth = this.Menu.ActualWidth;
                }

                switch (this.Placement)
                {
                    case Position.TopLeft:
                        this.Popup.Placement = PlacementMode.Top;
                        break;

                    case Position.TopRight:
                        // Shifts the popup up by the menu height plus the arrow height.
                        this.Popup.VerticalOffset = -1.0 * (this.Menu.ActualHeight + this.ArrowHeight);
                        // Shifts the popup left so its right edge lines up with the right edge of
                        // the button's margin box: for a menu 200 wide and a button 40 wide with
                        // margins of 5 and 5, the offset is -(200 - 50) = -150.
                        this.Popup.HorizontalOffset = -1.0 * (this.Menu.ActualWidth - (this.Btn.ActualWidth + this.Btn.Margin.Left + this.Btn.Margin.Right));
                        break;

                    case Position.BottomLeft:
                        this.Popup.Placement = PlacementMode.Bottom;
                        break;

                    case Position.BottomRight:
                        // Pushes the popup down by the button's height; the horizontal shift is
                        // the same right-edge alignment used for TopRight.
                        this.Popup.VerticalOffset = this.Btn.ActualHeight;
                        this.Popup.HorizontalOffset = -1.0 * (this.Menu.ActualWidth - (this.Btn.ActualWidth + this.Btn.Margin.Left + this.Btn.Margin.Right));
                        break;
                }

                this.CreateArrow();
            }

            this._reentry = false;
        }

        private void PopupMouseUp(object iSender, MouseButtonEventArgs iE)
        {
            // Unless StaysOpen is set, any left-button release inside the popup closes it,
            // including one over an empty area of the menu.
            if (!this.StaysOpen)
            {
                this.Popup.IsOpen = false;
            }
        }

        /// <summary>
        /// Builds an open three-point path with two base corners ArrowWidth apart and an apex at
        /// the centre x. Bottom placements put the base at y = ArrowHeight and the apex at y = 0,
        /// giving an upward arrow in TopLittleBlackTriangle; top placements flip it into
        /// BottomLittleBlackTriangle.
        /// </summary>
        private void CreateArrow()
        {
            double begginingStartSegmentXValue;
            LineSegment s1;

            PathFigure figure = new PathFigure();
            PathSegmentCollection psc = new PathSegmentCollection();
            PathFigureCollection pfc = new PathFigureCollection();
            PathGeometry pg = new PathGeometry();

            switch (this.Placement)
            {
                case Position.BottomRight:
                    // Right placements centre the arrow on the button at the menu's right end: a
                    // 200-wide menu and a button width plus margins of 50 give x = 175.
                    begginingStartSegmentXValue = this.Menu.ActualWidth - (this.Btn.ActualWidth + this.Btn.Margin.Left + this.Btn.Margin.Right) / 2;

                    figure.StartPoint = new Point(begginingStartSegmentXValue - this.ArrowWidth / 2, this.ArrowHeight);
                    s1 = new LineSegment { Point = new Point(begginingStartSegmentXValue, 0) };
                    psc.Add(s1);
                    s1 = new LineSegment { Point = new Point(begginingStartSegmentXValue + (this.ArrowWidth / 2), this.ArrowHeight) };
                    psc.Add(s1);
                    figure.Segments = psc;
                    pfc.Add(figure);
                    pg.Figures = pfc;
                    this.TopLittleBlackTriangle.Data = pg;
                    break;

                case Position.BottomLeft:
                    // Left placements centre the arrow on the button, measured from the menu's
                    // left edge, plus one: a 50-wide button box gives x = 26, so with ArrowWidth
                    // 20 and ArrowHeight 10 the points are (16,10), (26,0) and (36,10).
                    begginingStartSegmentXValue = (this.Btn.ActualWidth + this.Btn.Margin.Left + this.Btn.Margin.Right) / 2 + 1;

                    figure.StartPoint = new Point(begginingStartSegmentXValue - this.ArrowWidth / 2, this.ArrowHeight);
                    s1 = new LineSegment { Point = new Point(begginingStartSegmentXValue, 0) };
                    psc.Add(s1);
                    s1 = new LineSegment { Point = new Point(begginingStartSegmentXValue + (this.ArrowWidth / 2), this.ArrowHeight) };
                    psc.Add(s1);
                    figure.Segments = psc;
                    pfc.Add(figure);
                    pg.Figures = pfc;
                    this.TopLittleBlackTriangle.Data = pg;
                    break;

                case Position.TopLeft:
                    begginingStartSegmentXValue = (this.Btn.ActualWidth + this.Btn.Margin.Left + this.Btn.Margin.Right) / 2 + 1;

                    figure.StartPoint = new Point(begginingStartSegmentXValue - this.ArrowWidth / 2, 0);
                    s1 = new LineSegment { Point = new Point(begginingStartSegmentXValue, this.ArrowHeight) };
                    psc.Add(s1);
                    s1 = new LineSegment { Point = new Point(begginingStartSegmentXValue + (this.ArrowWidth / 2), 0) };
                    psc.Add(s1);
                    figure.Segments = psc;
                    pfc.Add(figure);
                    pg.Figures = pfc;
                    this.BottomLittleBlackTriangle.Data = pg;
                    break;

                case Position.TopRight:
                    begginingStartSegmentXValue = this.Menu.ActualWidth - (this.Btn.ActualWidth + this.Btn.Margin.Left + this.Btn.Margin.Right) / 2;

                    figure.StartPoint = new Point(begginingStartSegmentXValue - this.ArrowWidth / 2, 0);
                    s1 = new LineSegment { Point = new Point(begginingStartSegmentXValue, this.ArrowHeight) };
                    psc.Add(s1);
                    s1 = new LineSegment { Point = new Point(begginingStartSegmentXValue + (this.ArrowWidth / 2), 0) };
                    psc.Add(s1);
                    figure.Segments = psc;
                    pfc.Add(figure);
                    pg.Figures = pfc;
                    this.BottomLittleBlackTriangle.Data = pg;
                    break;
            }
        }
    }
}
