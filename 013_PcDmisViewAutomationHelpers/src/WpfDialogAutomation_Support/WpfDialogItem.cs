using System;

namespace WpfDialogAutomation_Support
{
    /// <summary>
    /// The kind of a dialog item: a command (clicked) or a property (read and written). A property item of a view model
    /// (WpfDialogItemProperty) is a property item under its own name.
    /// </summary>
    public enum ItemType
    {
        IT_CommandItem,
        IT_PropertyItem,
        wpfDialogItemProperty = IT_PropertyItem
    }

    /// <summary>
    /// One item of a hosted WPF dialog that the host reaches by its compatibility id: the name of the view model's
    /// member and the view model it belongs to. Values are neither read nor written here (defaults); a command item
    /// cannot execute here; derived items supply what they carry.
    /// </summary>
    public abstract class WpfDialogItem : IWpfDialogItem
    {
        protected UInt64 compatibilityID;
        protected string wpfItemName;
        protected PcDmisShared.ViewModelBase viewModel;
        protected ItemType itemType;
        protected ValueType valueType;

        protected WpfDialogItem(UInt64 i_CompatibilityID, string i_wpfItemName, PcDmisShared.ViewModelBase i_ViewModel, ItemType i_ItemType, ValueType i_valuetype)
        {
            compatibilityID = i_CompatibilityID;
            wpfItemName = i_wpfItemName;
            viewModel = i_ViewModel;
            itemType = i_ItemType;
            valueType = i_valuetype;
        }

        public ItemType GetItemType() => itemType;
        public ValueType GetPropertyType() => valueType;
        public ulong GetCompatibilityItemID() => compatibilityID;
        public string GetWpfItemName() => wpfItemName;

        public virtual bool CanExecute() => false;
        public virtual void Execute() { }

        public virtual void SetStringValue(string i_NewValue) { }
        public virtual string GetStringValue() => null;
        public virtual void SetIntValue(int i_NewValue) { }
        public virtual int GetIntValue() => 0;
        public virtual void SetUnsignedValue(uint i_NewValue) { }
        public virtual uint GetUnsignedValue() => 0u;
        public virtual void SetDoubleValue(double i_NewValue) { }
        public virtual double GetDoubleValue() => 0.0;
        public virtual void SetBoolValue(bool i_NewValue) { }
        public virtual bool GetBoolValue() => false;
    }
}
