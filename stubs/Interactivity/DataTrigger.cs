// Stand-in for the Blend SDK's Microsoft.Expression.Interactivity.Core triggers (Microsoft.Expression.Interactions,
// not served): PropertyChangedTrigger invokes its actions whenever its Binding changes; DataTrigger does so when the
// bound value equals Value. Garrolor.Metrology.Controls' and OptimizeWizard's DataTriggerOnLoad derive from DataTrigger.
using System;
using System.ComponentModel;
using System.Windows;
using System.Windows.Interactivity;

namespace Microsoft.Expression.Interactivity.Core
{
    public class PropertyChangedTrigger : TriggerBase<DependencyObject>
    {
        public static readonly DependencyProperty BindingProperty = DependencyProperty.Register("Binding", typeof(object), typeof(PropertyChangedTrigger), new PropertyMetadata(OnBindingChanged));

        public object Binding
        {
            get => GetValue(BindingProperty);
            set => SetValue(BindingProperty, value);
        }

        protected virtual void EvaluateBindingChange(object args)
        {
            InvokeActions(args);
        }

        private static void OnBindingChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            ((PropertyChangedTrigger)d).EvaluateBindingChange(e);
        }
    }

    public class DataTrigger : PropertyChangedTrigger
    {
        public static readonly DependencyProperty ValueProperty = DependencyProperty.Register("Value", typeof(object), typeof(DataTrigger), new PropertyMetadata(OnValueChanged));

        public object Value
        {
            get => GetValue(ValueProperty);
            set => SetValue(ValueProperty, value);
        }

        protected override void EvaluateBindingChange(object args)
        {
            if (Matches()) InvokeActions(args);
        }

        // The bound value is compared with Value after converting Value (often a XAML string) to the bound type.
        private bool Matches()
        {
            object left = Binding;
            object right = Value;
            if (left == null || right == null) return left == right;
            if (right.GetType() != left.GetType())
            {
                TypeConverter converter = TypeDescriptor.GetConverter(left.GetType());
                if (right is string text && converter.CanConvertFrom(typeof(string)))
                {
                    try { right = converter.ConvertFromInvariantString(text); }
                    catch (Exception) { return false; }
                }
            }
            return Equals(left, right);
        }

        private static void OnValueChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            ((DataTrigger)d).EvaluateBindingChange(e);
        }
    }
}
