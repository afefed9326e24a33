/*
 * View models for report characteristics: each UserDefinedCharacteristic carries its own flags,
 * type, PCDID and nominal value, plus an ordered list of named custom field values.
 * UserDefinedCharacteristicCollection treats the first item's field list as the layout for all
 * items. It looks up a field's position there and applies that same index to every characteristic,
 * so all items must hold the same field names in the same order. On top of that it syncs fields
 * against a template's referenced names and a CustomFieldsSet (adding, removing, refreshing
 * options or marking fields invalid), sorts fields and characteristics, and filters by PCDID
 * through IsVisible.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;

using ExcelFormReport.Models;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;


namespace ExcelFormReport.Views.MainView.Models
{
    /// <summary>
    /// View model class for Customized columns
    /// </summary>
    public class UserDefinedCharacteristic
        : NotifyPropertyViewModel
    {
        public bool NeedsReport
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        public string Type
        {
            get { return Get<string>(); }
            set { Set(value); }
        }

        public string PCDID
        {
            get { return Get<string>(); }
            set { Set(value); }
        }

        public double NominalValue
        {
            get { return Get<double>(); }
            set { Set(value); }
        }

        public bool NeedsValidation
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        public bool IsVisible
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        /// <summary>
        /// Ordered name-to-value pairs. The collection methods rely on every characteristic keeping
        /// the same names at the same positions.
        /// </summary>
        public CustomizedFieldsCollection CustomizedFields
        {
            get { return Get<CustomizedFieldsCollection>(); }
            set { Set(value); }
        }

        /// <summary>
        /// IsVisible starts true so that new items show until a PCDID filter hides them.
        /// </summary>
        public UserDefinedCharacteristic()
        {
            this.CustomizedFields = new CustomizedFieldsCollection();
            this.NeedsValidation = false;
            this.IsVisible = true;
        }

        /// <summary>
        /// Every name in the order list must already be a field here; SortByCustomFieldsSet keeps
        /// only names found in the first characteristic.
        /// </summary>
        public void SortCustomFieldsBy(List<string> orderedString)
        {
            this.CustomizedFields.SortBy(orderedString);
        }

        /// <summary>
        /// Refills the field's option list from valueList and keeps the field's current
        /// DisplayValue, raising a change for it so bound cells refresh.
        /// </summary>
        public void UpdateCustomFieldValueAtIndexFrom(int index, ObservableCollection<CustomFieldItem> valueList, string displayValue = null)
        {
            this.CustomizedFields[index].Value.UpdateValueFrom(valueList, null);
        }

        /// <summary>
        /// Names come back in the current field order.
        /// </summary>
        public List<string> GetCustomFieldsNameList()
        {
            var nameList = new List<string>();
            foreach (var customizedField in this.CustomizedFields)
            {
                nameList.Add(customizedField.Key);
            }
            return nameList;
        }

        /// <summary>
        /// Flags the field instead of removing it, so its column and value stay in place; index
        /// must be in range.
        /// </summary>
        public void MarkCustomFieldAtIndexAsInvalid(int index)
        {
            this.CustomizedFields[index].Value.IsValid = false;
        }
    }

    public class UserDefinedCharacteristicCollection : ObservableCollection<UserDefinedCharacteristic>
    {
        public UserDefinedCharacteristicCollection()
            : base()
        { }

        /// <summary>
        /// Returns -1 when the collection is empty or the first item has no field with that name.
        /// </summary>
        public int GetIndexFromCustomFields(string name)
        {
            if (this.Count <= 0)
            {
                return -1;
            }
            return this[0].CustomizedFields.GetIndexOf(name);
        }

        /// <summary>
        /// Builds the set's order limited to fields present here, then reorders every
        /// characteristic. Example: fields [B, A, C] and a set listing A, B, D give the order [A,
        /// B]; SortBy moves A to 0 and leaves B at 1, giving [A, B, C]. Fields that the set does
        /// not list stay after the sorted ones.
        /// </summary>
        public void SortByCustomFieldsSet(CustomFieldsSet customFieldsSet)
        {// sort the customfield set collection as the order defined from "Properties.setting"
            if (this.Count <= 0 || this[0].CustomizedFields.Count <= 0)
            {
                return;
            }

            var nameList = new List<string>(); 
            foreach (var field in customFieldsSet.CustomFieldsList)
            {
                if (GetIndexFromCustomFields(field.Name) == -1)
                {// the field is not in this characteristics
                    continue;
                }
                nameList.Add(field.Name);
            }

            foreach (var characteristic in this)
            {
                characteristic.SortCustomFieldsBy(nameList);
            }
        }

        /// <summary>
        /// Items whose PCDID appears in the list come first in list order, followed by every other
        /// item in its existing order; a null or empty list leaves the order unchanged.
        /// </summary>
        public void SortByPcdIds(List<string> sortedPcdIds)
        {
            if (sortedPcdIds is null || sortedPcdIds.Count == 0)
            {
                return;
            }

            Collection<UserDefinedCharacteristic> sortedItems = new Collection<UserDefinedCharacteristic>();
            Collection<UserDefinedCharacteristic> unsortedItems = new Collection<UserDefinedCharacteristic>();
            foreach (var pcdId in sortedPcdIds)
            {
                var charItem = this.First(ch => ch.PCDID == pcdId);
                if (charItem != null)
                {
                    sortedItems.Add(charItem);
                }
                else
                {
                    unsortedItems.Add(charItem);
                }
            }

            foreach (var charItem in this)
            {
                if (!sortedItems.Contains(charItem))
                {
                    unsortedItems.Add(charItem);
                }
            }

            // Clear and re-add replace the whole sequence, so bound views see a reset followed by
            // adds.
            this.Clear();
            foreach (var charItem in sortedItems)
            {
                this.Add(charItem);
            }

            foreach (var charItem in unsortedItems)
            {
                this.Add(charItem);
            }
        }

        /// <summary>
        /// Returns true and refreshes that field's options in every characteristic when the name
        /// exists; returns false and changes nothing otherwise.
        /// </summary>
        public bool UpdateIfFieldExists(CustomField customField)
        {
            int index = GetIndexFromCustomFields(customField.Name);
            if (index != -1)
            {
                foreach (var characteristic in this)
                {
                    characteristic.UpdateCustomFieldValueAtIndexFrom(index, customField.ValueList);
                }
                return true;
            }
            return false;
        }

        /// <summary>
        /// Marks the field invalid in every characteristic rather than removing it; returns whether
        /// the name was found.
        /// </summary>
        public bool MarkFieldAsInvalidIfNameExists(string removedFieldName)
        {
            int index = GetIndexFromCustomFields(removedFieldName);
            if (index != -1)
            {
                foreach (var characteristic in this)
                {
                    characteristic.MarkCustomFieldAtIndexAsInvalid(index);
                }
                return true;
            }
            return false;
        }

        /// <summary>
        /// Removes the same index from each characteristic, which keeps their field lists aligned.
        /// </summary>
        private void removeByName(string fieldName)
        {
            int index = GetIndexFromCustomFields(fieldName);
            if (index != -1)
            {
                foreach (var characteristic in this)
                {
                    characteristic.CustomizedFields.RemoveAt(index);
                }
            }
        }

        /// <summary>
        /// Does nothing when the collection is empty, the field already exists or the set has no
        /// field of that name. Otherwise each characteristic gets its own new FieldValue, appended
        /// at the end of its fields, whose initial DisplayValue is the option at the field's
        /// SelectedIndex.
        /// </summary>
        private void addByName(string fieldName, CustomFieldsSet customFieldSet)
        {
            if (this.Count <= 0)
            {
                return;
            }

            if (GetIndexFromCustomFields(fieldName) != -1)
            {
                return;
            }

            var customField = customFieldSet.CustomFieldsList.Find(custField => custField.Name == fieldName);
            if (customField != null)
            {
                foreach (var characteristic in this)
                {
                    var fieldValue = new FieldValue();
                    fieldValue.UpdateValueFrom(customField.ValueList, customField.ValueList[customField.SelectedIndex].Text);
                    var fieldPair = new KeyValuePair<string, FieldValue>(fieldName, fieldValue);
                    characteristic.CustomizedFields.Add(fieldPair);
                }
            }
        }

        /// <summary>
        /// Returns null, not an empty list, when there are no characteristics.
        /// </summary>
        public List<string> GetCustomizedFieldsNameList()
        {
            if (this.Count <= 0)
            {
                return null;
            }
            return this[0].GetCustomFieldsNameList();
        }

        /// <summary>
        /// Update the custom field collection as the given references (custom field names in the template)
        /// Adding new custom fields, removing custom fields which is no longer in the new references
        /// </summary>
        /// <param name="references">Referenced custom field names in the template</param>
        /// <param name="customFieldSet">The customfield definition in the system settiings</param>
        public void UpdateWithReferedCustomFields(List<string> references, CustomFieldsSet customFieldSet)
        {
            if (this.Count <= 0)
            {
                return;
            }

            List<string> removingList = new List<string>();
            List<string> addingList = new List<string>();
            List<string> currentFieldNames = this.GetCustomizedFieldsNameList();
            if (references.Count == 0)
            {
                removingList = currentFieldNames;
            }
            else
            {
                addingList = references.Except(currentFieldNames).ToList();
                removingList = currentFieldNames.Except(references).ToList();
            }


            foreach (var fieldName in removingList)
            {
                removeByName(fieldName);
            }

            foreach (var fieldName in addingList)
            {
                addByName(fieldName, customFieldSet);
            }
        }

        /// <summary>
        /// The field under the old name is refreshed if the set still defines it, or marked invalid
        /// if not; the field under the new name is refreshed only when both it and its definition
        /// exist. Indexes are found once before the loop, since nothing here changes field
        /// positions.
        /// </summary>
        public void UpdateFieldsByCustomFieldsSet(string updatedFieldName, string newFieldName, CustomFieldsSet customFieldsSet)
        {
            int updatedIndex = GetIndexFromCustomFields(updatedFieldName);
            var updatedCustomField = customFieldsSet.CustomFieldsList.Find(custField => custField.Name == updatedFieldName);
            int newIndex = GetIndexFromCustomFields(newFieldName);
            var newCustomField = customFieldsSet.CustomFieldsList.Find(custField => custField.Name == newFieldName);
            foreach (var characteristic in this)
            {
                if (updatedIndex != -1)
                {
                    if (updatedCustomField != null)
                    {
                        characteristic.UpdateCustomFieldValueAtIndexFrom(updatedIndex, updatedCustomField.ValueList);
                    }
                    else
                    {
                        characteristic.MarkCustomFieldAtIndexAsInvalid(updatedIndex);
                    }
                }

                if (newIndex != -1 && newCustomField != null)
                {
                    characteristic.UpdateCustomFieldValueAtIndexFrom(newIndex, newCustomField.ValueList);
                }

            }
        }

        private void showEveryItem()
        {
            foreach (var item in this)
            {
                item.IsVisible = true;
            }
        }

        /// <summary>
        /// Matching is a case-insensitive substring test on PCDID; for example, "ab" matches
        /// "XAB1". A null or empty filter shows every item.
        /// </summary>
        public void FilterByPCDID(string filteringString)
        {
            if (String.IsNullOrEmpty(filteringString))
            {
                this.showEveryItem();
                return;
            }

            foreach (var item in this)
            {
                var pcdid = item.PCDID.ToUpper();
                item.IsVisible = pcdid.Contains(filteringString.ToUpper());
            }
        }
    }
}
