/*
 * Keeps CustomizedDefText set to a bracketed, comma-separated list of the names of the Dofs
 * entries that are both IsMatched and IsChecked. It is recomputed on attach, whenever the checkbox
 * becomes checked, and on every add, remove or reset in Dofs. Changes to a DOF's own flags do not
 * raise CollectionChanged and so do not trigger a rebuild. Dofs must be non-null when the behavior
 * attaches and detaches, since both paths dereference it.
 */
using DimensionSharedViews.Models;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.Linq;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interactivity;

namespace DimensionSharedViews.Behaviors
{
    public class CustomizedDrfCheckboxBehavior : Behavior<CheckBox>
    {
        public static readonly DependencyProperty CustomizedDefTextProperty =
            DependencyProperty.Register("CustomizedDefText", typeof(string),
      typeof(CustomizedDrfCheckboxBehavior), new PropertyMetadata(null));

        public string CustomizedDefText
        {

            get { return (string)GetValue(CustomizedDefTextProperty); }
            set { SetValue(CustomizedDefTextProperty, value); }
        }

        public static readonly DependencyProperty DofsProperty =
            DependencyProperty.Register("Dofs", typeof(ObservableCollection<DOF>),
      typeof(CustomizedDrfCheckboxBehavior), new PropertyMetadata(null));

        public ObservableCollection<DOF> Dofs
        {

            get { return (ObservableCollection<DOF>)GetValue(DofsProperty); }
            set { SetValue(DofsProperty, value); }
        }

        protected override void OnAttached()
        {
            base.OnAttached();
            AssociatedObject.Checked += AssociatedObject_Checked;
            // Runs once up front so the text is correct before any event fires.
            this.UpdateCustomDrf();
            this.Dofs.CollectionChanged += Dofs_CollectionChanged;
        }

        private void Dofs_CollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            this.UpdateCustomDrf();
        }

        private void AssociatedObject_Checked(object sender, RoutedEventArgs e)
        {
            this.UpdateCustomDrf();
        }

        protected override void OnDetaching()
        {
            base.OnDetaching();
            AssociatedObject.Checked -= AssociatedObject_Checked;
            this.Dofs.CollectionChanged -= Dofs_CollectionChanged;
        }

        private void UpdateCustomDrf()
        {
            StringBuilder drfBuilder = new StringBuilder();
            drfBuilder.Append("[");

            // Example: if only A and B pass both filters, the builder holds "[A,B," before the
            // trim and gives "[A,B]"; if none pass, the result is "[]".
            foreach (var item in Dofs.Where(i_DOF => i_DOF.IsMatched && i_DOF.IsChecked))
            {
                drfBuilder.Append(item.Name).Append(",");
            }

            // A length above 1 means at least one name plus its trailing comma was appended; only
            // that last comma is removed.
            if (drfBuilder.Length > 1)
            {
                drfBuilder.Remove(drfBuilder.Length - 1, 1);
            }

            drfBuilder.Append("]");

            this.CustomizedDefText = drfBuilder.ToString();
        }
    }
}
