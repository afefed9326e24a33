using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;

using ExcelFormReport.Models;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;

namespace ExcelFormReport.Views.MainView.Models
{
    /// <summary>
    /// Class used by CustomizedFieldsCollection and UserDefinedCharacteristic to formulate the customized field values
    /// </summary>
    public class FieldValue
        : NotifyPropertyViewModel
    {
        /// <summary>
        /// Hold for field user input
        /// </summary>
        public string DisplayValue
        {
            get { return Get<string>(); }
            set { Set(value); }
        }

        /// <summary>
        /// Hold for the predefined value list to populate in dropdown options
        /// </summary>
        public ObservableCollection<string> ValueOptions
        {
            get { return Get<ObservableCollection<string>>(); }
            set { Set(value); }
        }

        public FieldValue()
        {
            this.ValueOptions = new ObservableCollection<string>();
            this.DisplayValue = string.Empty;
            this.IsValid = true;
        }

        /// <summary>
        /// Copy constructor: the option list is copied item by item, so the copy does not share the
        /// source's collection.
        /// </summary>
        public FieldValue(FieldValue inFieldValue)
        {
            // ValueOptions is not set here before the loop, so it relies on the base Get returning
            // a collection rather than null.
            this.DisplayValue = inFieldValue.DisplayValue;
            foreach (var value in inFieldValue.ValueOptions)
            {
                this.ValueOptions.Add(value);
            }
            this.IsValid = inFieldValue.IsValid;
        }

        /// <summary>
        /// Replaces the options with the texts from valueList and resets IsValid. A null
        /// displayValue keeps the current text.
        /// </summary>
        public void UpdateValueFrom(ObservableCollection<CustomFieldItem> valueList, string displayValue = null)
        {
            this.IsValid = true;
            string oldDisplayValue = this.DisplayValue;
            this.ValueOptions.Clear();
            foreach (var valueInContext in valueList)
            {
                this.ValueOptions.Add(valueInContext.Text);
            }

            // Assigning the same value may not raise a change notice, so it is raised by hand;
            // this refreshes bound combo cells after their options change.
            this.DisplayValue = displayValue ?? oldDisplayValue;
            if (displayValue == null)
            {
                this.RaisePropertyChanged("DisplayValue");
            }
        }

        public bool IsValid
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }
    }

    /// <summary>
    /// Collection used by UserDefinedCharacteristic for the UI datagrid display for "DisplayValue" of customized fields.
    /// </summary>
    public class CustomizedFieldsCollection : ObservableCollection<KeyValuePair<string, FieldValue>>
    {
        /// <summary>
        /// Returns default(KeyValuePair), with a null key and value, when no field has this name.
        /// </summary>
        public KeyValuePair<string, FieldValue> FindPairByName(string name)
        {
            return this.Where(x => x.Key == name).FirstOrDefault();
        }
        public int GetIndexOf(string fieldName)
        {
            var pair = this.FindPairByName(fieldName);
            // If the name is missing, IndexOf searches for the default pair and gives -1.
            return this.IndexOf(pair);
        }
        public FieldValue FindFieldValueByName(string fieldName)
        {
            return this.FindPairByName(fieldName).Value;
        }

        /// <summary>
        /// Sort the CustomizedField list by given string sequence (example: the order loaded from Template Custom Fields)
        /// </summary>
        /// <param name="stringOrder">List of string indicates the desired order</param>
        public void SortBy(List<string> stringOrder)
        {
            // Moves each named field to the next slot in turn. Example: fields [B,C,A] sorted by
            // [A,B] gives [A,B,C], and unnamed fields end up behind the listed ones.
            int currentIndex = 0;
            foreach (var fieldName in stringOrder)
            {
                // Every name must exist; a -1 here would make the indexer throw.
                var fieldIndex = GetIndexOf(fieldName);
                if (fieldIndex != currentIndex)
                {
                    var fieldPair = this[fieldIndex];
                    this.RemoveAt(fieldIndex);
                    this.Insert(currentIndex, fieldPair);
                }
                currentIndex++;
            }
        }
    }
}
