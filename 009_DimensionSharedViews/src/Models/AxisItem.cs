/*
 * Holds one axis row of editable values and reports changes to six of its fields through a single
 * callback. Values live in the base class's Get/Set store. When Set returns true, each of those
 * six setters builds an AxisChangedArg that names the field by a fixed index and carries the new
 * value as a string. One handler can therefore process every reported field. The Has* flags and
 * IsMatched go through Set without calling the callback, and Feature bypasses Set.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using System;

namespace DimensionSharedViews.Models
{
    public class AxisItem : NotifyPropertyViewModel
    {
        /// <summary>
        /// Plain auto-property outside the Get/Set store, so assigning it never calls Set or
        /// OnAxisChanged.
        /// </summary>
        public ulong Feature { get; set; }

        public bool IsReported
        {
            get => Get<bool>();
            set
            {
                if (Set(value))
                {
                    // Booleans travel as "1" for true and "0" for false, the same encoding
                    // IsDatumAxis uses at index 5.
                    OnAxisChanged.Invoke(new AxisChangedArg { PropertyIndex = 0, ChangedValue = value ? "1" : "0", AxisItem = this });
                }
            }
        }
        public string Name
        {
            get => Get<string>();
            set
            {
                if (Set(value))
                {
                    OnAxisChanged.Invoke(new AxisChangedArg { PropertyIndex = 1, ChangedValue = value, AxisItem = this });
                }
            }
        }
        public string Nominal
        {
            get => Get<string>();
            set
            {
                if (Set(value))
                {
                    OnAxisChanged.Invoke(new AxisChangedArg { PropertyIndex = 2, ChangedValue = value, AxisItem = this });
                }
            }
        }
        /// <summary>
        /// HasNominal, HasPlusTol, HasMinusTol and IsMatched use Set but never invoke
        /// OnAxisChanged, so callback listeners don't see these changes.
        /// </summary>
        public bool HasNominal
        {
            get => Get<bool>();
            set => Set(value);
        }
        public string PlusTol
        {
            get => Get<string>();
            set
            {
                if (Set(value))
                {
                    OnAxisChanged.Invoke(new AxisChangedArg { PropertyIndex = 3, ChangedValue = value, AxisItem = this });
                }
            }
        }
        public bool HasPlusTol
        {
            get => Get<bool>();
            set => Set(value);
        }
        public string MinusTol
        {
            get => Get<string>();
            set
            {
                if (Set(value))
                {
                    OnAxisChanged.Invoke(new AxisChangedArg { PropertyIndex = 4, ChangedValue = value, AxisItem = this });
                }
            }
        }
        public bool HasMinusTol
        {
            get => Get<bool>();
            set => Set(value);
        }
        public bool IsDatumAxis
        {
            get => Get<bool>();
            set
            {
                if (Set(value))
                {
                    OnAxisChanged.Invoke(new AxisChangedArg { PropertyIndex = 5, ChangedValue = value ? "1" : "0", AxisItem = this });
                }
            }
        }
        public bool IsMatched
        {
            get => Get<bool>();
            set => Set(value);
        }

        /// <summary>
        /// Starts as an empty lambda so the setters can call Invoke without a null check; assigning
        /// null makes the next changing setter throw NullReferenceException.
        /// </summary>
        public Action<AxisChangedArg> OnAxisChanged = (AxisChangedArg inArg) => { };
    }

    /// <summary>
    /// PropertyIndex values: 0 IsReported, 1 Name, 2 Nominal, 3 PlusTol, 4 MinusTol, 5 IsDatumAxis;
    /// AxisItem refers back to the item that changed.
    /// </summary>
    public class AxisChangedArg
    {
        public int PropertyIndex { get; set; }
        public string ChangedValue { get; set; }
        public AxisItem AxisItem { get; set; }
    }
}
