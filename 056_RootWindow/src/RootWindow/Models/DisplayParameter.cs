/*
 * Base for the editable views of one ParameterData. It keeps a reference to the data, copies the
 * data's type and a label looked up from that type, and reads and writes the flag properties
 * straight through to the data. The setters of Smart, Smartable, SmartEditable and Editable write
 * only when the value changes, and then mark the owning strategy modified. EditableEnabled writes
 * without marking it.
 */
using System;
using Cannoli.v5_0.Base.ViewModels.Raw;
using CommonResources.Properties;
using ConfigServerInterface;
using EnumStrings;
using EnumTypes;

namespace RootWindow.Models
{
    public abstract class DisplayParameter : NotifyPropertyObject
    {
        protected ParameterData _data;

        /// <summary>
        /// The flags are assigned through their own setters, which write back the values already in
        /// data, so the change checks skip and construction never marks the strategy modified.
        /// </summary>
        public DisplayParameter(ParameterData data)
        {
            _data = data;
            Type = data.Type;
            Label = ParameterLabels.Instance.Get(Type);
            Editable = data.Editable;
            EditableEnabled = data.EditableEnabled;
            Smartable = data.Smartable;
            Smart = data.Smart;
        }

        /// <summary>
        /// Leaves _data null, so members that dereference it throw NullReferenceException unless a
        /// subclass assigns _data.
        /// </summary>
        public DisplayParameter(bool data)
        {
        }

        public string Label { get; set; }
        public ParameterData GetData()
        {
            return _data;
        }

        public string GetStringValue()
        {
            return _data.Value;
        }

        /// <summary>
        /// Requires _data.Strategy to be set, because every value-changing setter in the subclasses
        /// goes through here.
        /// </summary>
        public void SetStrategyIsModified()
        {
            _data.Strategy.IsModified = true;
        }

        public ParameterTypeEnum Type { get; set; }

        public bool Smart
        {
            get => _data.Smart;
            set
            {
                if (value != _data.Smart)
                {
                    _data.Smart = value;
                    SetStrategyIsModified();
                }
            }
        }

        public string SmartToolTip
        {
            get 
            { 
                // The override tooltip appears only for a Smartable EndPointOffsetReq parameter
                // with SmartNoRule set.
                if (_data.Smartable && _data.SmartNoRule 
                    && _data.Type == ParameterTypeEnum.EndPointOffsetReq)
                {
                    return Resources.EndingOffsetAutomaticallyOverridden; 
                }
                else
                {
                    return Resources.UseSmartParameter;
                }
            }
        }

        public bool Smartable
        {
            get => _data.Smartable;
            set
            {
                if (value != _data.Smartable)
                {
                    _data.Smartable = value;
                    SetStrategyIsModified();
                }
            }
        }

        public bool SmartEditable
        {
            get => _data.Smartable && !_data.SmartNoRule;
            set
            {
                // Writes Smartable only while SmartNoRule is unset; when it is set, the getter
                // stays false and assignments are dropped.
                if (value != _data.Smartable && !_data.SmartNoRule)
                {
                    _data.Smartable = value;
                    SetStrategyIsModified();
                }
            }
        }

        public bool Editable
        {
            get => _data.Editable;
            set
            {
                if (value != _data.Editable)
                {
                    _data.Editable = value;

                    SetStrategyIsModified();
                }
            }
        }

        public bool EditableEnabled
        {
            get => _data.EditableEnabled;
            set
            {
                _data.EditableEnabled = value;
            }
        }
    }
}
