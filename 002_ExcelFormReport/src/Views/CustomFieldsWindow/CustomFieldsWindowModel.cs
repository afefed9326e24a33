/*
 * Backs the custom field dialog by holding the field being edited, the set of fields already
 * defined and a help topic as change-notifying properties. The constructor wires each of the four
 * commands to this model. The model reaches the main view model through the window's owner. So
 * CustomFieldsWindow must already be set, as the window's constructor does, and that window must
 * have an owner whose data context is a MainViewModel before add, remove or update runs. It also
 * proposes a default name that avoids the numbered names already in use.
 */
using ExcelFormReport.Behaviors;
using ExcelFormReport.Models;
using ExcelFormReport.Properties;
using ExcelFormReport.Views.CustomFieldsWindow.Commands;
using ExcelFormReport.Views.MainView;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System.Linq;
using System.Text.RegularExpressions;

namespace ExcelFormReport.Views.CustomFieldsWindow
{
    public class CustomFieldsWindowModel : NotifyPropertyViewModel
    {
        #region Properties

        public CustomField CurrentCustomField
        {
            get
            {
                return Get<CustomField>("CurrentCustomField");
            }
            set
            {
                Set<CustomField>(value, "CurrentCustomField");
            }
        }
        public CustomFieldsSet ExistingCustomFieldsSet
        {
            get
            {
                return Get<CustomFieldsSet>("ExistingCustomFieldsSet");
            }
            set
            {
                Set<CustomFieldsSet>(value, "ExistingCustomFieldsSet");
            }
        }
        /// <summary>
        /// Builds the default name resource followed by the smallest positive number not yet used
        /// as a suffix by an existing field. For example, with fields named by that resource plus
        /// 1, 2 and 4, the taken list is [1, 2, 4], the loop passes 1 and 2 and stops at 3. Reading
        /// this requires ExistingCustomFieldsSet to be set.
        /// </summary>
        public string DefaultCustomFieldName
        {
            get
            {
                string defaultName = Resources.DefaultCustomFieldName;
                // The word boundaries mean only a whole word made of the default name and trailing
                // digits counts, so a name with letters after the digits is ignored; group 1
                // captures the digits.
                Regex regExpression = new Regex(@"\b" + defaultName + @"(\d+)\b");
                var takenNumbers = ExistingCustomFieldsSet.CustomFieldsList.Where(p =>
                                                regExpression.IsMatch(p.Name))
                                                .Select(p =>
                                                    int.Parse(regExpression.Match(p.Name).Groups[1].Value)).ToList();
                int i = 1;
                while (takenNumbers.IndexOf(i) != -1)
                {
                    i++;
                }
                defaultName += i.ToString();
                return defaultName;
            }
        }

        public HelpTopicClass HelpTopic
        {
            get
            {
                return Get<HelpTopicClass>("HelpTopic");
            }
            set
            {
                Set<HelpTopicClass>(value, "HelpTopic");
            }
        }
        /// <summary>
        /// Plain auto-property with no change notification, unlike the properties above.
        /// </summary>
        public bool IsEdit { get; set; }
        public IRelayCommand AddValueOptionCommand { get; set; }
        public IRelayCommand DeleteValueOptionCommand { get; set; }
        public IRelayCommand AcceptCommand { get; set; }
        public IRelayCommand SetValueOptionAsDefaultCommand { get; set; }
        #endregion
        /// <summary>
        /// Assigned by the window's constructor; add, remove and update all dereference its Owner.
        /// </summary>
        public CustomFieldsWindow CustomFieldsWindow;

        /// <summary>
        /// Each Wire call binds the command object to this model and returns the relay command that
        /// bindings use.
        /// </summary>
        public CustomFieldsWindowModel(IAddValueOptionCommand iAddValueOptionCommand,
                                        IDeleteValueOptionCommand iDeleteValueOptionCommand,
                                        IAcceptCommand iAcceptCommand,
                                        ISetValueOptionAsDefaultCommand iSetValueOptionAsDefaultCommand)
        {
            this.AddValueOptionCommand = iAddValueOptionCommand.Wire(this);
            this.DeleteValueOptionCommand = iDeleteValueOptionCommand.Wire(this);
            this.AcceptCommand = iAcceptCommand.Wire(this);
            this.SetValueOptionAsDefaultCommand = iSetValueOptionAsDefaultCommand.Wire(this);
        }
        /// <summary>
        /// Leaves all four commands null.
        /// </summary>
        public CustomFieldsWindowModel()
        {

        }

        #region Method
        /// <summary>
        /// Passes the current field to the main view model to be added to its custom fields.
        /// </summary>
        public void AddCurrentCustomField()
        {
            MainViewModel mainWindowViewModel = (MainViewModel)CustomFieldsWindow.Owner.DataContext;
            mainWindowViewModel.AddToCustomFields(this.CurrentCustomField);
        }

        public void RemoveCurrentCustomField()
        {
            MainViewModel mainWindowViewModel = (MainViewModel)CustomFieldsWindow.Owner.DataContext;
            // Does not pass CurrentCustomField; the main view model removes whichever field it
            // treats as current.
            mainWindowViewModel.RemoveCurrentFromCustomFields();
        }
        /// <summary>
        /// Sends the edited current field to the main view model to replace its stored version.
        /// </summary>
        public void UpdateCustomFields()
        {
            MainViewModel mainWindowViewModel = (MainViewModel)CustomFieldsWindow.Owner.DataContext;
            mainWindowViewModel.UpdateCustomField(this.CurrentCustomField);
        }
        #endregion
    }
}
