/*
 * Provides an input box for a feature control frame value that keeps the raw Text apart from the
 * DisplayText shown to the user. Each change to Text either shows EmptyHint for blank input,
 * clears Text when the input fails validation, or copies the new value into DisplayText. Focus
 * shows or collapses the Txt element, and a label's visibility changes are raised again as a
 * bubbling routed event for containing views.
 */
using DimensionControls;
using DimensionSharedViews.Helpers;
using System;
using System.Windows;
using System.Windows.Controls;

namespace DimensionSharedViews.Views
{
    /// <summary>
    /// Interaction logic for FeatCtrlFrameTextBox.xaml
    /// </summary>
    public partial class FeatCtrlFrameTextBox : UserControl
    {
        public static readonly DependencyProperty TextProperty =
        DependencyProperty.Register("Text", typeof(string), typeof(FeatCtrlFrameTextBox), new PropertyMetadata(null, (i_O, i_Args) =>
        {
            // The callback runs after the new value is stored, so textBox.Text already holds it.
            if (!(i_O is FeatCtrlFrameTextBox textBox))
                return;

            if (string.IsNullOrWhiteSpace(textBox.Text))
            { 
                    textBox.DisplayText = textBox.EmptyHint;
            }
            else
            {
                if (textBox.UseValidation)
                {
                    // Input must parse as a double according to IsDouble and then pass
                    // CustomizedEmptyTextValidate, which is only called when the first check
                    // succeeds and must not be null while validation is on. For example, "abc" is
                    // rejected and leaves Text empty with DisplayText "<empty>" by default, while
                    // "1.5" is shown as "1.5".
                    if (i_Args.NewValue.IsDouble() == false || textBox.CustomizedEmptyTextValidate.Invoke(textBox.Text) == false)
                    {
                        // Clearing Text re-enters this callback through the blank branch, which
                        // already sets DisplayText to EmptyHint; the next line sets it again.
                        textBox.Text = "";
                        textBox.DisplayText = textBox.EmptyHint;
                        return;
                    }
                }
                
                   // Reached for non-blank text that passed validation, or whenever UseValidation
                   // is false, in which case any text, such as "abc", is shown as typed.
                   textBox.DisplayText = i_Args.NewValue as string;
            }

        }));

        public static readonly DependencyProperty ModeProperty =
        DependencyProperty.Register("Mode", typeof(string), typeof(FeatCtrlFrameTextBox), new PropertyMetadata(null));

        //最终显示的文本
        public static readonly DependencyProperty DisplayTextProperty =
            DependencyProperty.Register("DisplayText", typeof(string), typeof(FeatCtrlFrameTextBox), new PropertyMetadata("")); 

        //当输入内容为空时，代替为该文本
        public static readonly DependencyProperty EmptyHintProperty =
            DependencyProperty.Register("EmptyHint", typeof(string), typeof(FeatCtrlFrameTextBox), new PropertyMetadata("<empty>")); 

        //自定义Text的值是否合法
        public static readonly DependencyProperty CustomizedEmptyTextValidateProperty =
            DependencyProperty.Register("CustomizedEmptyTextValidate", 
                typeof(Func<string, bool>), typeof(FeatCtrlFrameTextBox), new PropertyMetadata(new Func<string, bool>((string i_Text) => { 
                    return true; 
                })));

        //是否要校验text的值 指定表达式及认
        public static readonly DependencyProperty UseValidationProperty =
            DependencyProperty.Register("UseValidation", typeof(bool), typeof(FeatCtrlFrameTextBox), new PropertyMetadata(true));

      
        public string Text
        {
            get => (string)GetValue(TextProperty); 
            set => SetValue(TextProperty, value); 
        }

        public string Mode
        {
            get => (string)GetValue(ModeProperty);
            set => SetValue(ModeProperty, value);
        }

        public string DisplayText
        {
            get => (string)GetValue(DisplayTextProperty);
            set => SetValue(DisplayTextProperty, value);
        }

        public string EmptyHint
        {
            get => (string)GetValue(EmptyHintProperty);
            set => SetValue(EmptyHintProperty, value);
        }

        public Func<string, bool> CustomizedEmptyTextValidate
        {
            get => (Func<string, bool>)GetValue(CustomizedEmptyTextValidateProperty);
            set => SetValue(CustomizedEmptyTextValidateProperty, value);
        }

        public bool UseValidation
        {
            get => (bool)GetValue(UseValidationProperty);
            set => SetValue(UseValidationProperty, value);
        }

        public FeatCtrlFrameTextBox()
        {
            InitializeComponent();
        }

        /// <summary>
        /// GotFocus and LostFocus are routed events, so focus moving into or out of any child
        /// element also toggles Txt.
        /// </summary>
        private void UserControl_GotFocus(object i_Sender, RoutedEventArgs i_E)
        {
            Txt.Visibility = Visibility.Visible;
        }

        private void UserControl_LostFocus(object sender, RoutedEventArgs e)
        {
            Txt.Visibility = Visibility.Collapsed;
        }

        public static readonly RoutedEvent LabelVisibleChangedEvent =
         EventManager.RegisterRoutedEvent("LabelVisibleChanged", RoutingStrategy.Bubble, typeof(RoutedPropertyChangedEventHandler<object>), typeof(FeatCtrlFrameTextBox));

        /// <summary>
        /// Occurs when the Label is visible or not.
        /// </summary>
        public event RoutedPropertyChangedEventHandler<object> LabelVisibleChanged
        {
            add { AddHandler(LabelVisibleChangedEvent, value); }
            remove { RemoveHandler(LabelVisibleChangedEvent, value); }
        }

        private void Label_OnIsVisibleChanged(object inSender, DependencyPropertyChangedEventArgs inE)
        {
            // IsVisible is a bool, so the old and new values arrive boxed as true or false; the
            // event bubbles so a containing view can react when the label appears.
            var routedArgs = new RoutedPropertyChangedEventArgs<object>(inE.OldValue, inE.NewValue);
            routedArgs.RoutedEvent = LabelVisibleChangedEvent;
            RaiseEvent(routedArgs);
        }
    }
}
