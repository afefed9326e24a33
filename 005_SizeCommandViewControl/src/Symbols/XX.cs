/*
 * Holds two text values and an integer left and top offset for each, as six WPF dependency
 * properties, so that markup, bindings and styles can set and animate them. Each property is
 * registered with FrameworkPropertyMetadataOptions.AffectsRender, so changing any of them makes
 * WPF render the control again. Each CLR property is only a typed wrapper over GetValue and
 * SetValue on its registered field.
 */
using System;
using System.Windows;
using System.Windows.Controls;

namespace SizeCommandViewControl.Symbols
{
    /// <summary>
    /// Interaction logic for XX.xaml
    /// </summary>
    public partial class XX : UserControl
    {
        #region Properties

        /// <summary>
        /// The name passed to Register must stay equal to the wrapper property's name, because XAML
        /// and bindings find the property by that name. The default value's type must match the
        /// registered type, or registration throws when the class is first used.
        /// </summary>
        public static DependencyProperty Char1Property = DependencyProperty.Register("Char1", typeof(String), typeof(XX),
                                     new FrameworkPropertyMetadata(
                                                          "",
                                                          FrameworkPropertyMetadataOptions.AffectsRender
                                                    )
                                     );
 
        /// <summary>
        /// WPF bindings and styles call SetValue directly and skip this wrapper, so any logic added
        /// here would not run for them.
        /// </summary>
        public String Char1
        {
            get { return (String)GetValue(Char1Property); }
            set { SetValue(Char1Property, value); }
        }

        public static DependencyProperty Char2Property = DependencyProperty.Register("Char2", typeof(String), typeof(XX),
                             new FrameworkPropertyMetadata(
                                                  "",
                                                  FrameworkPropertyMetadataOptions.AffectsRender
                                            )
                             );

        public String Char2
        {
            get { return (String)GetValue(Char2Property); }
            set { SetValue(Char2Property, value); }
        }

        /// <summary>
        /// The default 14 is an int literal to match typeof(int). A double such as 14.0 would make
        /// registration throw.
        /// </summary>
        public static DependencyProperty Char1LeftProperty = DependencyProperty.Register("Char1Left", typeof(int), typeof(XX),
                     new FrameworkPropertyMetadata(
                                          14,
                                          FrameworkPropertyMetadataOptions.AffectsRender
                                    )
                     );

        public int Char1Left
        {
            get { return (int)GetValue(Char1LeftProperty); }
            set { SetValue(Char1LeftProperty, value); }
        }

        /// <summary>
        /// With the defaults, the second text's left offset is 51 − 14 = 37 units past the first
        /// text's.
        /// </summary>
        public static DependencyProperty Char2LeftProperty = DependencyProperty.Register("Char2Left", typeof(int), typeof(XX),
                                     new FrameworkPropertyMetadata(
                                                          51,
                                                          FrameworkPropertyMetadataOptions.AffectsRender
                                                    )
                                     );

        public int Char2Left
        {
            get { return (int)GetValue(Char2LeftProperty); }
            set { SetValue(Char2LeftProperty, value); }
        }

        /// <summary>
        /// Both top offsets default to −4, so the two texts start on the same vertical offset
        /// unless one is changed.
        /// </summary>
        public static DependencyProperty Char1TopProperty = DependencyProperty.Register("Char1Top", typeof(int), typeof(XX),
                                     new FrameworkPropertyMetadata(
                                                          -4,
                                                          FrameworkPropertyMetadataOptions.AffectsRender
                                                    )
                                     );
        public int Char1Top
        {
            // The unboxing cast cannot fail, because SetValue rejects any value that is not an int
            // for this property.
            get { return (int)GetValue(Char1TopProperty); }
            set { SetValue(Char1TopProperty, value); }
        }

        public static DependencyProperty Char2TopProperty = DependencyProperty.Register("Char2Top", typeof(int), typeof(XX),
                                     new FrameworkPropertyMetadata(
                                                          -4,
                                                          FrameworkPropertyMetadataOptions.AffectsRender
                                                    )
                                     );
        public int Char2Top
        {
            get { return (int)GetValue(Char2TopProperty); }
            set { SetValue(Char2TopProperty, value); }
        }

        #endregion

        #region Constructors & Destructors

        public XX()
        {
            // Builds the element tree that is declared in the paired XAML file.
            InitializeComponent();
        }

        #endregion
    }
}
