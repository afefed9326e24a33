/*
 * Lets automation code drive a WPF dialog through numeric compatibility IDs instead of through its
 * controls. Each dialog item reports its kind and offers command behavior and typed value
 * accessors. The support class builds its item list lazily through an overridable hook and finds
 * an item by linear search on its ID. It routes clicks to command items and typed reads or writes
 * to property items. A flag blocks lookups while items are being disposed, and a list cleared by
 * disposal is never filled again.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Threading;

using PcDmisViewModels;

namespace WpfDialogAutomation_Support
{
    public interface IWpfDialogAutomationSupport
    {
        bool IsItemPresent(ulong i_CompatibilityItemID);
        bool IsItemEnabled(ulong i_CompatibilityItemID);

        bool DoItemClick(ulong i_CompatibilityItemID);
        bool SetStringProperty(ulong i_CompatibilityItemID, string i_Value); 
        string GetStringProperty(ulong i_CompatibilityItemID);

        bool SetIntProperty(ulong i_CompatibilityItemID, int i_Value);
        int GetIntProperty(ulong i_CompatibilityItemID);

        bool SetUnsignedProperty(ulong i_CompatibilityItemID, uint i_Value);
        uint GetUnsignedProperty(ulong i_CompatibilityItemID);

        bool SetDoubleProperty(ulong i_CompatibilityItemID, double i_Value);
        double GetDoubleProperty(ulong i_CompatibilityItemID);

        bool SetBoolProperty(ulong i_CompatibilityItemID, bool i_Value);
        bool GetBoolProperty(ulong i_CompatibilityItemID);
        List<IWpfDialogItem> GetWpfDialogItems();
    }

    /// <summary>
    /// One automatable control of a dialog. GetItemType decides whether the command methods or the
    /// value accessors apply, and the support class checks it before each call.
    /// </summary>
    public interface IWpfDialogItem
    {
        ItemType GetItemType();
        ValueType GetPropertyType();
        ulong GetCompatibilityItemID();
        string GetWpfItemName();
        bool CanExecute();
        void Execute();
        void SetStringValue(string i_NewValue);
        string GetStringValue();
        void SetIntValue(int i_NewValue);
        int GetIntValue();
        void SetUnsignedValue(uint i_NewValue);
        uint GetUnsignedValue();
        void SetDoubleValue(double i_NewValue);
        double GetDoubleValue();
        void SetBoolValue(bool i_NewValue);
        bool GetBoolValue();
    }

    public class WpfDialogAutomationSupport : IWpfDialogAutomationSupport, IDisposable
    {
        protected Window wpfDialogView;
        protected IPcDmisViewModel wpfDialogViewModel;
        /// <summary>
        /// Null until the first lookup or GetWpfDialogItems call builds it.
        /// </summary>
        protected List<IWpfDialogItem> wpfDialogItems;
        /// <summary>
        /// True only while DeleteAllItems is disposing the items.
        /// </summary>
        protected bool destroyingList;

        /// <summary>
        /// Fills the list only on the first call, through FillItemList, and then reports whether it
        /// holds any item. With the base class's empty FillItemList this returns false.
        /// </summary>
        protected bool InitializeDialogItemsList()
        {
            if (null == wpfDialogItems)
            {
                wpfDialogItems = new List<IWpfDialogItem>();
                FillItemList();
            }
            return wpfDialogItems.Count > 0;
        }
        /// <summary>
        /// Returns the first item whose ID matches, so a later item with a duplicate ID cannot be
        /// reached. Returns null during disposal, for an unknown ID, or when the list is empty.
        /// </summary>
        protected IWpfDialogItem FindItem(UInt64 i_CompatibilityItemID)
        {
            if (!destroyingList && InitializeDialogItemsList())
            {
                foreach (IWpfDialogItem item in wpfDialogItems)
                {
                    if (item.GetCompatibilityItemID() == i_CompatibilityItemID)
                    {
                        return item;
                    }
                }
            }
            return null;
        }
        /// <summary>
        /// Hook for derived classes to add their items; the base class adds none.
        /// </summary>
        protected virtual void FillItemList()
        {

        }
        public WpfDialogAutomationSupport(Window i_WpfDialogWiew, IPcDmisViewModel i_WpfDialogViewModel)
        {
            wpfDialogView = i_WpfDialogWiew;
            wpfDialogViewModel = i_WpfDialogViewModel;
            // Items are built later, on first use, not here.
            wpfDialogItems = null;
            destroyingList = false;
        }
        /// <summary>
        /// Items are released only on the disposing path; passing false does nothing.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
                DestroyItems();
        }
        private void DestroyItems()
        {
            DeleteAllItems();
        }
        public virtual bool IsItemPresent(UInt64 i_CompatibilityItemID)
        {
            return FindItem(i_CompatibilityItemID) != null;
        }
        public virtual bool IsItemEnabled(UInt64 i_CompatibilityItemID)
        {
            IWpfDialogItem item = FindItem(i_CompatibilityItemID);
            // A command item counts as enabled when it can execute, a found property item always
            // counts as enabled, and a missing item never does.
            return item != null ? (item.GetItemType() == ItemType.IT_CommandItem ? item.CanExecute() : true) : false;
        }
        public virtual List<IWpfDialogItem> GetWpfDialogItems()
        {
            // Returns null rather than a list that is in the middle of being cleared.
            if (destroyingList)
                return null;

            InitializeDialogItemsList();
            // Returns the internal list itself, so callers see later changes such as the clearing
            // done by DeleteAllItems.
            return wpfDialogItems;
        }
        public virtual void DeleteAllItems()
        {
            if (null != wpfDialogItems && !destroyingList)
            {
                // Set before the disposal loop, so any item Dispose that calls back into lookups
                // or DeleteAllItems finds nothing and cannot change the list while it is being
                // enumerated.
                destroyingList = true;
                foreach (IWpfDialogItem item in wpfDialogItems)
                {
                    (item as IDisposable)?.Dispose();
                }
                // The list is cleared but not set to null, so InitializeDialogItemsList never
                // fills it again and later lookups return null.
                wpfDialogItems.Clear();
                destroyingList = false;
            }
        }
        public virtual bool DoItemClick(UInt64 i_CompatibilityItemID)
        {
            IWpfDialogItem item = FindItem(i_CompatibilityItemID);
            // Only command items whose CanExecute is true are run; in every other case nothing
            // runs and the result is false.
            if (item != null && item.GetItemType() == ItemType.IT_CommandItem && item.CanExecute())
            {
                item.Execute();
                return true;
            }
            return false;
        }

        public virtual bool SetStringProperty(UInt64 i_CompatibilityItemID, string i_Value)
        {
            IWpfDialogItem item = FindItem(i_CompatibilityItemID);
            // Any property item is accepted, whatever its value type. True means only that an item
            // was found and that it was a property item.
            if (item != null && item.GetItemType() == ItemType.IT_PropertyItem)
            {
                item.SetStringValue(i_Value);
                return true;
            }
            return false;
        }
        public virtual string GetStringProperty(UInt64 i_CompatibilityItemID)
        {
            IWpfDialogItem item = FindItem(i_CompatibilityItemID);
            if (item != null && item.GetItemType() == ItemType.IT_PropertyItem)
                return item.GetStringValue();
            // Null for a missing item or for a command item.
            return null;
        }
        public virtual bool SetIntProperty(UInt64 i_CompatibilityItemID, int i_Value)
        {
            IWpfDialogItem item = FindItem(i_CompatibilityItemID);
            if (item != null && item.GetItemType() == ItemType.IT_PropertyItem)
            {
                item.SetIntValue(i_Value);
                return true;
            }
            return false;
        }
        public virtual int GetIntProperty(UInt64 i_CompatibilityItemID)
        {
            IWpfDialogItem item = FindItem(i_CompatibilityItemID);
            if (item != null && item.GetItemType() == ItemType.IT_PropertyItem)
            {
                return item.GetIntValue();
            }
            // A missing item gives 0, which callers cannot tell apart from a stored 0.
            return 0;
        }
        public virtual bool SetUnsignedProperty(UInt64 i_CompatibilityItemID, System.UInt32 i_Value)
        {
            IWpfDialogItem item = FindItem(i_CompatibilityItemID);
            if (item != null && item.GetItemType() == ItemType.IT_PropertyItem)
            {
                item.SetUnsignedValue(i_Value);
                return true;
            }
            return false;
        }
        public virtual System.UInt32 GetUnsignedProperty(UInt64 i_CompatibilityItemID)
        {
            IWpfDialogItem item = FindItem(i_CompatibilityItemID);
            if (item != null && item.GetItemType() == ItemType.IT_PropertyItem)
            {
                return item.GetUnsignedValue();
            }
            // The same rule applies here: 0u stands for both a missing item and a stored zero.
            return 0u;
        }
        public virtual bool SetDoubleProperty(UInt64 i_CompatibilityItemID, double i_Value)
        {
            IWpfDialogItem item = FindItem(i_CompatibilityItemID);
            if (item != null && item.GetItemType() == ItemType.IT_PropertyItem)
            {
                item.SetDoubleValue(i_Value);
                return true;
            }
            return false;
        }
        public virtual double GetDoubleProperty(UInt64 i_CompatibilityItemID)
        {
            IWpfDialogItem item = FindItem(i_CompatibilityItemID);
            if (item != null && item.GetItemType() == ItemType.IT_PropertyItem)
            {
                return item.GetDoubleValue();
            }
            return 0.0;
        }
        public virtual bool SetBoolProperty(UInt64 i_CompatibilityItemID, bool i_Value)
        {
            IWpfDialogItem item = FindItem(i_CompatibilityItemID);
            if (item != null && item.GetItemType() == ItemType.IT_PropertyItem)
            {
                item.SetBoolValue(i_Value);
                return true;
            }
            return false;
        }
        public virtual bool GetBoolProperty(UInt64 i_CompatibilityItemID)
        {
            IWpfDialogItem item = FindItem(i_CompatibilityItemID);
            if (item != null && item.GetItemType() == ItemType.IT_PropertyItem)
            {
                return item.GetBoolValue();
            }
            // False covers both a missing item and a stored false.
            return false;
        }

        /// <summary>
        /// Releases the items through Dispose(true). KeepAlive keeps this object reachable until
        /// after SuppressFinalize has run.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
    }
}
