/*
 * Holds the editable rows of a rule table for display. LoadData turns a RuleDataSet into
 * DisplayRuleDataRecord rows and column headers through DisplayRuleDataItemHelper, and SaveData
 * writes the rows back into a ParameterData's RuleDataSet. Units must be set before LoadData,
 * which derives the helper's static needConversion flag from it; both directions read that flag.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using Cannoli.v5_0.Base.ViewModels.Raw;
using ConfigServerInterface;
using EnumTypes;
using RootWindow.Models;

namespace RootWindow.Models
{
    public class DisplayRuleData : NotifyPropertyObject
    {
        private ObservableCollection<DisplayRuleDataRecord> ruleItems = new ObservableCollection<DisplayRuleDataRecord>();
        private ObservableCollection<string> headers = new ObservableCollection<string>();
        public DisplayRuleData()
        {
        }

        public void LoadData(RuleDataSet _records)
        {
            // needConversion is static and shared, so the latest LoadData decides the conversion
            // for every later load and save. It is true only when Units is exactly "0", and a null
            // Units gives false.
            DisplayRuleDataItemHelper.needConversion = (String.Compare(Units, "0", System.StringComparison.Ordinal) == 0);
            RuleItems.Clear();
            Headers.Clear();

            if (_records == null)
                return;

            foreach (RuleDataRecord _data in _records.DataRecords)
            {
                // Headers is passed only while it is still empty, so the column labels come from
                // the first record that adds any, and later records get null and add none.
                ObservableCollection<string> list = Headers.Count == 0 ? Headers : null;
                DisplayRuleDataRecord record = DisplayRuleDataItemHelper.CreateDisplayRecord(_data, list, _records.RuleType);
                // CreateDisplayRecord returns null for rule types other than ReferenceComparison,
                // so such sets load no rows.
                if (record != null)
                {
                    RuleItems.Add(record);
                }
            }
        }

        public void SaveData(ParameterData _paramData)
        {
            if (_paramData == null || _paramData.RuleDataSet == null)
            {
                return;
            }
            // The first stored record is read before Clear, since it supplies the types and
            // conversions for every rewritten record. With no such record nothing is saved and the
            // set stays as it was.
            RuleDataRecord recordTemplate = _paramData.RuleDataSet.Front();
            if (recordTemplate == null)
            {
                return;
            }
            _paramData.RuleDataSet.Clear();
            foreach (DisplayRuleDataRecord _displaydata in RuleItems)
            {
                RuleDataRecord dataRecord = DisplayRuleDataItemHelper.CreateDataRecord(recordTemplate, _displaydata);
                _paramData.RuleDataSet.Add(dataRecord);
            }
        }

        public int GetNumberOfRecords()
        {
            if (RuleItems == null)
                return 0;

            return RuleItems.Count;
        }

        public string Units { get; set; }
        public ObservableCollection<string> Headers
        {
            get
            {
                return headers;
            }
            set
            {
                headers = value;
            }
        }

        public ObservableCollection<DisplayRuleDataRecord> RuleItems
        {
            get
            {
                return ruleItems;
            }
        }

        public void RemoveLastItem()
        {
            int num_items = RuleItems.Count;
            if (num_items >= 1)
            {
                RuleItems.RemoveAt(num_items - 1);
            }
        }

        public void AddNewItem()
        {
            int num_items = RuleItems.Count;
            if (num_items == 0)
            {
                return;
            }

            // The new row copies the last row's values and types. On an empty list nothing is
            // added, so rows cannot be created from scratch.
            var last_record = new DisplayRuleDataRecord(RuleItems.ElementAt(num_items - 1));
            RuleItems.Add(last_record);
        }

    }
}
