/*
 * A WPF user control that edits a feature control frame with up to two segments. It exposes the
 * frame's segments, per-unit entity, tolerance and datum states, color and new-datum commands as
 * dependency properties for XAML binding. All state lives in those properties, and the code-behind
 * adds two pieces of logic. The IsCustomizedDrf change callback copies the flag onto DatumA,
 * DatumB and DatumC of both segment models. The new-segment button switches ToleranceState from
 * its Single default to Multiple. Both segment properties must be set before IsCustomizedDrf
 * changes, because the callback writes through each of them.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using DimensionSharedViews.Helpers;
using DimensionSharedViews.Models;
using System.Linq;

namespace DimensionSharedViews.Views.XactMeasure
{
    /// <summary>
    /// Interaction logic for FeatureControlFrameEditor.xaml
    /// </summary>
    public partial class FeatureControlFrameEditor : UserControl
    {
        #region Dependency Properties
        /// <summary>
        /// Single by default; in the code-behind, only BtnNewSegment_Click changes it, and it sets
        /// Multiple.
        /// </summary>
        public ToleranceStateTypes ToleranceState
        {
            get => (ToleranceStateTypes)GetValue(ToleranceStateProperty);
            set => SetValue(ToleranceStateProperty, value);
        }

        /// <summary>
        /// Segment1DatumState and Segment2DatumState start at Segment1DatAToAdd and
        /// Segment2DatAToAdd respectively.
        /// </summary>
        public Segment1DatumState Segment1DatumState
        {
            get => (Segment1DatumState)GetValue(Segment1DatumStateProperty);
            set => SetValue(Segment1DatumStateProperty, value);
        }

        public Segment2DatumState Segment2DatumState
        {
            get => (Segment2DatumState)GetValue(Segment2DatumStateProperty);
            set => SetValue(Segment2DatumStateProperty, value);
        }

        /// <summary>
        /// A change to this value is pushed to the six datum models of the two segments by the
        /// callback on IsCustomizedDrfProperty. Reading it returns only the editor's own value, not
        /// the datums' values.
        /// </summary>
        public bool IsCustomizedDrf
        {
            get => (bool)GetValue(IsCustomizedDrfProperty);
            set => SetValue(IsCustomizedDrfProperty, value);
        }

        /// <summary>
        /// FeatCtrlFrameSegment1 and FeatCtrlFrameSegment2 default to null and have no change
        /// callback, so assigning new segments later does not copy the current IsCustomizedDrf onto
        /// their datums.
        /// </summary>
        public FeatCtrlFrameSegment FeatCtrlFrameSegment1
        {
            get => (FeatCtrlFrameSegment)GetValue(FeatCtrlFrameSegment1Property);
            set => SetValue(FeatCtrlFrameSegment1Property, value);
        }

        public FeatCtrlFrameSegment FeatCtrlFrameSegment2
        {
            get => (FeatCtrlFrameSegment)GetValue(FeatCtrlFrameSegment2Property);
            set => SetValue(FeatCtrlFrameSegment2Property, value);
        }

        public PerUnitEntity PerUnitEntity
        {
            get => (PerUnitEntity)GetValue(PerUnitEntityProperty);
            set => SetValue(PerUnitEntityProperty, value);
        }

        /// <summary>
        /// Defaults to default(Color), whose four channels are all zero, so the color is fully
        /// transparent until a value is bound or set.
        /// </summary>
        public Color ForeColor
        {
            get => (Color)GetValue(ForeColorProperty);
            set => SetValue(ForeColorProperty, value);
        }

        /// <summary>
        /// Segment1NewDatum and Segment2NewDatum default to null; the editor only stores them for
        /// the XAML to bind to.
        /// </summary>
        public ICommand Segment1NewDatum
        {
            get => (ICommand)GetValue(Segment1NewDatumProperty);
            set => SetValue(Segment1NewDatumProperty, value);
        }

        public ICommand Segment2NewDatum
        {
            get => (ICommand)(GetValue(Segment2NewDatumProperty));
            set => SetValue(Segment2NewDatumProperty, value);
        }
        /// <summary>
        /// False by default and independent of ToleranceState: switching to Multiple in
        /// BtnNewSegment_Click does not set it.
        /// </summary>
        public bool HasSecondarySegment
        {
            get => (bool)(GetValue(HasSecondarySegmentProperty));
            set => SetValue(HasSecondarySegmentProperty, value);
        }

        public static readonly DependencyProperty ToleranceStateProperty =
            DependencyProperty.Register("ToleranceState", typeof(ToleranceStateTypes),
                typeof(FeatureControlFrameEditor), new PropertyMetadata(ToleranceStateTypes.Single));

        public static readonly DependencyProperty Segment1DatumStateProperty =
            DependencyProperty.Register("Segment1DatumState", typeof(Segment1DatumState),
                typeof(FeatureControlFrameEditor), new PropertyMetadata(Segment1DatumState.Segment1DatAToAdd));

        public static readonly DependencyProperty Segment2DatumStateProperty =
            DependencyProperty.Register("Segment2DatumState", typeof(Segment2DatumState),
                typeof(FeatureControlFrameEditor), new PropertyMetadata(Segment2DatumState.Segment2DatAToAdd));

        /// <summary>
        /// The property-changed callback runs only when the value actually changes. The initial
        /// false default therefore never reaches the segments, and setting true twice copies the
        /// flag only once.
        /// </summary>
        public static readonly DependencyProperty IsCustomizedDrfProperty = DependencyProperty.Register(
            "IsCustomizedDrf", typeof(bool), typeof(FeatureControlFrameEditor),
            new PropertyMetadata(false,
                (i_O, i_Args) =>
                {
                    // Casts the sender back to the editor whose property changed, since the static
                    // callback receives it only as a DependencyObject.
                    if (i_O is FeatureControlFrameEditor inEditor)
                    {
                        // The new IsCustomizedDrf value, written unchanged to all six datums
                        // below; a change to false clears the flag on each one.
                        bool bIsEditable = (bool) i_Args.NewValue;
                        {
                            // Segment 1 is updated before segment 2. Both segments must be
                            // non-null here, because each line dereferences the segment and its
                            // DatumA, DatumB or DatumC.
                            inEditor.FeatCtrlFrameSegment1.DatumA.IsCustomizedDrf = bIsEditable;
                            inEditor.FeatCtrlFrameSegment1.DatumB.IsCustomizedDrf = bIsEditable;
                            inEditor.FeatCtrlFrameSegment1.DatumC.IsCustomizedDrf = bIsEditable;
                            // Segment 2 gets the same value even when HasSecondarySegment is
                            // false, so its datums stay in step with segment 1.
                            inEditor.FeatCtrlFrameSegment2.DatumA.IsCustomizedDrf = bIsEditable;
                            inEditor.FeatCtrlFrameSegment2.DatumB.IsCustomizedDrf = bIsEditable;
                            inEditor.FeatCtrlFrameSegment2.DatumC.IsCustomizedDrf = bIsEditable;
                        }
                    }
                }));

        public static readonly DependencyProperty FeatCtrlFrameSegment1Property =
            DependencyProperty.Register("FeatCtrlFrameSegment1", typeof(FeatCtrlFrameSegment),
                typeof(FeatureControlFrameEditor), new PropertyMetadata(default));

        public static readonly DependencyProperty FeatCtrlFrameSegment2Property =
            DependencyProperty.Register("FeatCtrlFrameSegment2", typeof(FeatCtrlFrameSegment),
                typeof(FeatureControlFrameEditor), new PropertyMetadata(default));

        public static readonly DependencyProperty PerUnitEntityProperty =
            DependencyProperty.Register("PerUnitEntity", typeof(PerUnitEntity), typeof(FeatureControlFrameEditor),
                new PropertyMetadata(default));

        public static readonly DependencyProperty ForeColorProperty = DependencyProperty.Register("ForeColor",
            typeof(Color), typeof(FeatureControlFrameEditor), new PropertyMetadata(default(Color)));

        public static readonly DependencyProperty Segment1NewDatumProperty = DependencyProperty.Register(
            "Segment1NewDatum", typeof(ICommand), typeof(FeatureControlFrameEditor), new PropertyMetadata(default));
        public static readonly DependencyProperty Segment2NewDatumProperty = DependencyProperty.Register(
            "Segment2NewDatum", typeof(ICommand), typeof(FeatureControlFrameEditor), new PropertyMetadata(default));
        public static readonly DependencyProperty HasSecondarySegmentProperty = DependencyProperty.Register(
            "HasSecondarySegment", typeof(bool), typeof(FeatureControlFrameEditor), new PropertyMetadata(false));

        #endregion
        /// <summary>
        /// Only loads the XAML; all defaults come from the dependency property metadata.
        /// </summary>
        public FeatureControlFrameEditor()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Handles the new-segment button by switching the frame to Multiple. The segment models
        /// and HasSecondarySegment are left as they are, and clicking again while already Multiple
        /// changes nothing.
        /// </summary>
        private void BtnNewSegment_Click(object sender, RoutedEventArgs e)
        {
            ToleranceState = ToleranceStateTypes.Multiple;
        }
    }
}
