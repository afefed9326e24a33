/*
 * Holds the trace a validation rule checks as a dependency property named VerificationTrace,
 * defaulting to null, so the trace can be set through a WPF binding. The property only wraps
 * GetValue and SetValue.
 */
using System.Windows;
namespace TraceFieldView.Validation
{
    public class ValidationRuleParameter : DependencyObject
    {
        public static readonly DependencyProperty VerificationTraceProperty =
            DependencyProperty.Register("VerificationTrace", typeof(Trace), typeof(ValidationRuleParameter),
                                        new FrameworkPropertyMetadata(null));
        public Trace VerificationTrace
        {
            get
            {
                return (Trace)GetValue(VerificationTraceProperty);
            }
            set
            {
                SetValue(VerificationTraceProperty, value);
            }
        }
    }
}
