/*
 * Exposes one property of a view model, found by reflection from the item name, as a value that
 * callers can read or write as a string, Int32, UInt32, Double or bool. Each accessor first calls
 * CanGetValue or CanSetValue, and both of those call GetPropertyInfo to look up and cache the
 * PropertyInfo from the view model's runtime type. The accessor then switches on the property's
 * declared type and converts between that type and the requested one. A protected flag, false by
 * default, inverts boolean values. Reflection and conversion failures are caught and written
 * through TraceError, and the getters then return null, 0 or false; the DEBUG define makes those
 * Debug.WriteLine calls compile in every build configuration.
 */
#define DEBUG

using System;
using System.Linq;
using System.Runtime.InteropServices;
using System.Reflection;
using System.Diagnostics;

namespace WpfDialogAutomation_Support
{
    // This is the WPF Dialog object that refers to C# MVVM class properties
    public class WpfDialogItemProperty : WpfDialogItem
    {
        // Specific items associated with C# MVVM UI controls bound to the MVVM class properites
        protected PropertyInfo propertyInfo;

        // Some UI items concerning a boolean value apparently invert the MVVM property value when managing them
        protected bool compatibilityRequiresDataInversion;


        // Common error traceing function
        protected void TraceError(string i_MethodName, string i_ErrorMessage)
        {
            // Picks the message by what is known: with no PropertyInfo it reports a retrieval
            // failure, otherwise an access failure that also names the property type, in each case
            // with or without the supplied message, formatted through Debug.WriteLine with the
            // view model and item name.
            if (propertyInfo == null)
            {
                if (i_ErrorMessage != null)
                {
                    Debug.WriteLine("{0}: Failed to retrieve property ({1}.{2}) exception <{3}>\n", i_MethodName, viewModel, wpfItemName, i_ErrorMessage);
                }
                else
                {
                    Debug.WriteLine("{0}: Failed to retrieve property ({1}.{2})\n", i_MethodName, viewModel, wpfItemName);
                }
            }
            else
            {
                // Guarded because the property type is read and formatted here; if that throws,
                // the fallback line still records the method and item, with that exception's
                // message in place of the supplied one.
                try
                {
                    if (i_ErrorMessage != null)
                    {
                        Debug.WriteLine("{0}: Failed to access property ({1} {2}.{3}) exception <{4}>\n", i_MethodName, viewModel, wpfItemName, propertyInfo.PropertyType.ToString(), i_ErrorMessage);
                    }
                    else
                    {
                        Debug.WriteLine("{0}: Failed to access property ({1} {2}.{3})\n", i_MethodName, viewModel, wpfItemName, propertyInfo.PropertyType.ToString());
                    }
                }
                catch (System.Exception exn)
                {
                    Debug.WriteLine("{0}: Failed to access property ({1}.{2}) exception <{3}>\n", i_MethodName, viewModel, wpfItemName, exn.Message);
                }
            }
            // Keeps this instance reachable by the garbage collector until tracing has finished.
            GC.KeepAlive(this);
        }
        /// <summary>
        /// Reduces an exception to its Message, or to null when no exception is given, so that the
        /// message-less format is used.
        /// </summary>
        protected void TraceError(string i_MethodName, Exception i_Exception)
        {
            TraceError(i_MethodName, i_Exception != null ? i_Exception.Message : null);
        }

        // Class constructor
        public WpfDialogItemProperty(UInt64 i_CompatibilityID, string i_wpfItemName, PcDmisShared.ViewModelBase i_ViewModel, ValueType i_valuetype) : base(i_CompatibilityID, i_wpfItemName, i_ViewModel, ItemType.wpfDialogItemProperty, i_valuetype)
        {
            // Inversion starts off; only code that can reach this protected field, such as a
            // derived class, can turn it on.
            compatibilityRequiresDataInversion = false;
        }

        // Retrieve property information from the MVVM class
        [return: MarshalAs(UnmanagedType.U1)]
        public bool GetPropertyInfo()
        {
            // Lazy lookup: while the cache is null, each call retries reflection, and a property
            // that is still missing returns false without any trace; after a hit the cached value
            // is returned without touching reflection again.
            if (propertyInfo == null)
            {
                try
                {
                    // Uses the runtime type, so a property declared only on a derived view-model
                    // class is still found.
                    Type viewType = viewModel.GetType();
                    // Type.GetProperty(string) matches public properties by exact, case-sensitive
                    // name and returns null when none matches; a null name or an ambiguous match
                    // throws, and the catch below handles it.
                    propertyInfo = viewType.GetProperty(wpfItemName);
                }
                catch (System.Exception exn)
                {
                    // The cache is still null here, so TraceError reports a retrieval failure.
                    TraceError("WpfDialogItemProperty::GetPropertyInfo()", exn != null ? exn.Message : null);
                    GC.KeepAlive(this);
                    return false;
                }
            }

            bool returnValue = propertyInfo != null;
            GC.KeepAlive(this);
            return returnValue;
        }
        [return: MarshalAs(UnmanagedType.U1)]
        public bool CanSetValue()
        {
            // An unknown property makes every setter do nothing, with no trace unless the lookup
            // threw.
            if (!GetPropertyInfo())
            {
                return false;
            }

            // CanWrite is false for a get-only property, and then every Set method returns without
            // a trace.
            bool returnValue = propertyInfo.CanWrite;
            GC.KeepAlive(this);
            return returnValue;
        }
        [return: MarshalAs(UnmanagedType.U1)]
        public bool CanGetValue()
        {
            // An unknown property makes every getter return its default (null, 0 or false) with no
            // trace unless the lookup threw.
            if (!GetPropertyInfo())
            {
                return false;
            }

            // A property without a getter makes every Get method return its default without a
            // trace.
            bool returnValue = propertyInfo.CanRead;
            GC.KeepAlive(this);
            return returnValue;
        }

        // Get and Set property values in various ways.
        public override void SetStringValue(String i_NewValue)
        {
            // Parses the text into the property's declared type, trying stricter formats first;
            // the numeric parses use the current culture, so the decimal separator that is
            // accepted depends on it.
            if (CanSetValue())
            {
                try
                {
                    Type propertyType = propertyInfo.PropertyType;
                    if (propertyType == typeof(bool))
                    {
                        bool boolValue;
                        bool valueHandled = false;
                        // Boolean.TryParse accepts "true" or "false" in any letter case; anything
                        // else is read as a number where zero means false, so "0" gives false and
                        // "2.5" gives true.
                        if (System.Boolean.TryParse(i_NewValue, out boolValue))
                        {
                            valueHandled = true;
                        }
                        else
                        {
                            double doubleValue;
                            if (System.Double.TryParse(i_NewValue, out doubleValue))
                            {
                                valueHandled = true;
                                boolValue = doubleValue != 0;
                            }
                        }
                        if (valueHandled)
                        {
                            // With inversion on, parsed true is stored as false and parsed false
                            // as true.
                            propertyInfo.SetValue(viewModel, compatibilityRequiresDataInversion ? !boolValue : boolValue);
                        }
                        else
                        {
                            // Text that is neither a boolean nor a number, such as "yes", leaves
                            // the property unchanged.
                            TraceError("WpfDialogItemProperty::SetStringValue()", "Error setting boolean property value");
                        }
                    }
                    else if (propertyType == typeof(Int32))
                    {
                        Int32 intValue;
                        if (System.Int32.TryParse(i_NewValue, out intValue))
                        {
                            propertyInfo.SetValue(viewModel, intValue);
                        }
                        else
                        {
                            // Text such as "3.7" fails Int32.TryParse, so it is read as a double
                            // and converted to Int32 by Module1.lround.
                            double doubleValue;
                            if (System.Double.TryParse(i_NewValue, out doubleValue))
                            {
                                intValue = Module1.lround(doubleValue);
                                propertyInfo.SetValue(viewModel, intValue);
                            }
                            else
                            {
                                TraceError("WpfDialogItemProperty::SetStringValue()", "Error setting int property value");
                            }
                        }
                    }
                    else if (propertyType == typeof(UInt32))
                    {
                        // Tries unsigned, then signed, then double; the signed path reinterprets
                        // the bits, so in an unchecked context "-1" is stored as 4294967295.
                        UInt32 unsignedValue;
                        if (System.UInt32.TryParse(i_NewValue, out unsignedValue))
                        {
                            // NOP
                        }
                        else
                        {
                            Int32 intValue;
                            if (System.Int32.TryParse(i_NewValue, out intValue))
                            {
                                unsignedValue = (uint)intValue;
                            }
                            else
                            {
                                double doubleValue;
                                if (System.Double.TryParse(i_NewValue, out doubleValue))
                                {
                                    // The Module1.lround result goes through the same
                                    // signed-to-unsigned cast, so negative results wrap in the
                                    // same way.
                                    unsignedValue = (uint)Module1.lround(doubleValue);
                                }
                                else
                                {
                                    TraceError("WpfDialogItemProperty::SetStringValue()", "Error setting int property value");
                                    // Returns early so that the SetValue below runs only with a
                                    // parsed value.
                                    return;
                                }
                            }
                        }
                        propertyInfo.SetValue(viewModel, unsignedValue);
                    }
                    else if (propertyType == typeof(Double))
                    {
                        double doubleValue;
                        if (System.Double.TryParse(i_NewValue, out doubleValue))
                        {
                            propertyInfo.SetValue(viewModel, doubleValue);
                        }
                        else
                        {
                            TraceError("WpfDialogItemProperty::SetStringValue()", "Error setting double property value");
                        }
                    }
                    else if (propertyType == typeof(string))
                    {
                        // Strings are stored unchanged, including null.
                        propertyInfo.SetValue(viewModel, i_NewValue);
                    }
                    else
                    {
                        // Any other property type, such as an enum or a float, is traced and left
                        // unchanged.
                        TraceError("WpfDialogItemProperty::SetStringValue()", "Error setting value");
                    }
                }
                catch (System.Exception exn)
                {
                    // PropertyInfo.SetValue wraps an exception thrown by the setter in
                    // TargetInvocationException, so the traced message is the wrapper's, not the
                    // setter's.
                    TraceError("WpfDialogItemProperty::SetStringValue()", exn != null ? exn.Message : null);
                }
            }
        }
        public override string GetStringValue()
        {
            // Formats the value with the type's ToString, which uses the current culture for
            // numbers; a bool comes back as "True" or "False" after optional inversion.
            if (CanGetValue())
            {
                try
                {
                    Type propertyType = propertyInfo.PropertyType;
                    if (propertyType == typeof(bool))
                    {
                        bool boolValue = (bool)propertyInfo.GetValue(viewModel);
                        boolValue = compatibilityRequiresDataInversion ? !boolValue : boolValue;
                        System.GC.KeepAlive(this);
                        return boolValue.ToString();
                    }
                    else if (propertyType == typeof(Int32))
                    {
                        // GetValue returns a boxed object, so each branch unboxes to exactly the
                        // declared type before formatting.
                        Int32 intValue = (Int32)propertyInfo.GetValue(viewModel);
                        System.GC.KeepAlive(this);
                        return intValue.ToString();
                    }
                    else if (propertyType == typeof(UInt32))
                    {
                        UInt32 unsignedValue = (UInt32)propertyInfo.GetValue(viewModel);
                        System.GC.KeepAlive(this);
                        return unsignedValue.ToString();
                    }
                    else if (propertyType == typeof(Double))
                    {
                        Double doubleValue = (Double)propertyInfo.GetValue(viewModel);
                        System.GC.KeepAlive(this);
                        return doubleValue.ToString();
                    }
                    else if (propertyType == typeof(string))
                    {
                        string stringValue = (string)propertyInfo.GetValue(viewModel);
                        System.GC.KeepAlive(this);
                        return stringValue;
                    }
                }
                catch (System.Exception exn)
                {
                    TraceError("WpfDialogItemProperty::GetStringValue()", exn != null ? exn.Message : null);
                }
            }
            // A missing or unreadable property, an unsupported type and a caught exception all
            // return null, so the caller cannot tell them apart from a null string property.
            return null;
        }
        public override void SetIntValue(Int32 i_NewValue)
        {
            // Converts the integer to the property's type; an unsupported type is left unchanged
            // without any trace.
            if (CanSetValue())
            {
                try
                {
                    Type propertyType = propertyInfo.PropertyType;
                    if (propertyType == typeof(bool))
                    {
                        // Any non-zero value, such as -1 or 7, means true before inversion.
                        bool boolValue = i_NewValue == 0 ? false : true;
                        propertyInfo.SetValue(viewModel, compatibilityRequiresDataInversion ? !boolValue : boolValue);
                    }
                    else if (propertyType == typeof(Int32))
                    {
                        propertyInfo.SetValue(viewModel, i_NewValue);
                    }
                    else if (propertyType == typeof(UInt32))
                    {
                        // In an unchecked context a negative value wraps, so -5 is stored as
                        // 4294967291.
                        UInt32 unsignedValue = (UInt32)i_NewValue;
                        propertyInfo.SetValue(viewModel, unsignedValue);
                    }
                    else if (propertyType == typeof(Double))
                    {
                        // Every Int32 fits exactly in a double, so this widening loses nothing.
                        Double doubleValue = i_NewValue;
                        propertyInfo.SetValue(viewModel, doubleValue);
                    }
                    else if (propertyType == typeof(string))
                    {
                        // Composite formatting gives the same text as i_NewValue.ToString().
                        string stringValue = string.Format("{0}", i_NewValue);
                        propertyInfo.SetValue(viewModel, stringValue);
                    }
                }
                catch (System.Exception exn)
                {
                    TraceError("WpfDialogItemProperty::SetIntValue()", exn != null ? exn.Message : null);
                }
            }
        }
        public override Int32 GetIntValue()
        {
            // Returns 0 both for a real zero and for every failure path.
            if (CanGetValue())
            {
                try
                {
                    Type propertyType = propertyInfo.PropertyType;
                    if (propertyType == typeof(bool))
                    {
                        bool boolValue = (bool)propertyInfo.GetValue(viewModel);
                        boolValue = compatibilityRequiresDataInversion ? !boolValue : boolValue;
                        // True maps to -1, with all bits set, rather than 1; GetUnsignedValue and
                        // GetDoubleValue use the same mapping.
                        return boolValue ? -1 : 0;
                    }
                    else if (propertyType == typeof(Int32))
                    {
                        Int32 intValue = (Int32)propertyInfo.GetValue(viewModel);
                        System.GC.KeepAlive(this);
                        return intValue;
                    }
                    else if (propertyType == typeof(UInt32))
                    {
                        // A boxed UInt32 must be unboxed as UInt32 before the cast to Int32,
                        // because unboxing it directly as Int32 throws InvalidCastException; in an
                        // unchecked context 4294967295 returns -1.
                        Int32 intValue = (Int32)(UInt32)propertyInfo.GetValue(viewModel);
                        System.GC.KeepAlive(this);
                        return intValue;
                    }
                    else if (propertyType == typeof(Double))
                    {
                        Double doubleValue = (Double)propertyInfo.GetValue(viewModel);
                        // Module1.lround converts the double to Int32.
                        Int32 intValue = Module1.lround(doubleValue);
                        System.GC.KeepAlive(this);
                        return intValue;
                    }
                    else if (propertyType == typeof(string))
                    {
                        string stringValue = (string)propertyInfo.GetValue(viewModel);
                        Int32 intValue;
                        // Integer text is tried first, so "42" skips floating-point parsing, while
                        // "42.6" falls through to the double path.
                        if (Int32.TryParse(stringValue, out intValue))
                        {
                            return intValue;
                        }
                        else
                        {
                            Double doubleValue;
                            if (Double.TryParse(stringValue, out doubleValue))
                            {
                                intValue = Module1.lround(doubleValue);
                                System.GC.KeepAlive(this);
                                return intValue;
                            }
                        }
                        // Reached only when both parses fail, for example on "abc" or a null
                        // string, after which 0 is returned.
                        string msg = string.Format("Unable to convert <{0}> value to an integer value!", stringValue);
                        TraceError("WpfDialogItemIntProperty::GetIntValue()", msg);
                    }
                }
                catch (System.Exception exn)
                {
                    TraceError("WpfDialogItemIntProperty::GetIntValue()", exn != null ? exn.Message : null);
                }
            }
            return 0;
        }
        public override void SetUnsignedValue(UInt32 i_NewValue)
        {
            // Same conversions as SetIntValue, starting from an unsigned input; an unsupported
            // type is left unchanged without a trace.
            if (CanSetValue())
            {
                try
                {
                    Type propertyType = propertyInfo.PropertyType;
                    if (propertyType == typeof(bool))
                    {
                        bool boolValue = i_NewValue == 0 ? false : true;
                        propertyInfo.SetValue(viewModel, compatibilityRequiresDataInversion ? !boolValue : boolValue);
                    }
                    else if (propertyType == typeof(Int32))
                    {
                        // In an unchecked context a value above Int32.MaxValue wraps, so
                        // 3000000000 is stored as -1294967296.
                        propertyInfo.SetValue(viewModel, (Int32)i_NewValue);
                    }
                    else if (propertyType == typeof(UInt32))
                    {
                        propertyInfo.SetValue(viewModel, i_NewValue);
                    }
                    else if (propertyType == typeof(Double))
                    {
                        // Every UInt32 fits exactly in a double.
                        Double doubleValue = i_NewValue;
                        propertyInfo.SetValue(viewModel, doubleValue);
                    }
                    else if (propertyType == typeof(string))
                    {
                        string stringValue = string.Format("{0}", i_NewValue);
                        propertyInfo.SetValue(viewModel, stringValue);
                    }
                }
                catch (System.Exception exn)
                {
                    TraceError("WpfDialogItemProperty::SetUnsignedValue()", exn != null ? exn.Message : null);
                }
            }
        }
        public override UInt32 GetUnsignedValue()
        {
            // Returns 0 both for a real zero and for every failure path.
            if (CanGetValue())
            {
                try
                {
                    Type propertyType = propertyInfo.PropertyType;
                    if (propertyType == typeof(bool))
                    {
                        bool boolValue = (bool)propertyInfo.GetValue(viewModel);
                        boolValue = compatibilityRequiresDataInversion ? !boolValue : boolValue;
                        // True becomes -1, which reinterprets as 4294967295.
                        Int32 intValue = boolValue ? -1 : 0;
                        return (UInt32)intValue;
                    }
                    else if (propertyType == typeof(Int32))
                    {
                        // Unboxes as Int32 first for the same reason as in GetIntValue; a negative
                        // value wraps, so -1 returns 4294967295.
                        UInt32 unsignedValue = (UInt32)(Int32)propertyInfo.GetValue(viewModel);
                        System.GC.KeepAlive(this);
                        return unsignedValue;
                    }
                    else if (propertyType == typeof(UInt32))
                    {
                        UInt32 unsignedValue = (UInt32)propertyInfo.GetValue(viewModel);
                        System.GC.KeepAlive(this);
                        return unsignedValue;
                    }
                    else if (propertyType == typeof(Double))
                    {
                        // This cast truncates toward zero, unlike the string branch below, which
                        // uses Module1.lround; 3.9 gives 3, and -2.7 gives -2, which is then
                        // returned as 4294967294.
                        Int32 intValue = (Int32)((Double)propertyInfo.GetValue(viewModel));
                        System.GC.KeepAlive(this);
                        return (UInt32)intValue;
                    }
                    else if (propertyType == typeof(string))
                    {
                        string stringValue = (string)propertyInfo.GetValue(viewModel);
                        UInt32 unsignedValue;
                        // Unsigned text is tried first, so "-3" fails here and goes to the double
                        // path, where the Module1.lround result is cast to UInt32.
                        if (UInt32.TryParse(stringValue, out unsignedValue))
                        {
                            return unsignedValue;
                        }
                        else
                        {
                            Double doubleValue;
                            if (Double.TryParse(stringValue, out doubleValue))
                            {
                                Int32 intValue = Module1.lround(doubleValue);
                                System.GC.KeepAlive(this);
                                return (UInt32)intValue;
                            }
                        }
                        string msg = string.Format("Unable to convert <{0}> value to an unsigned value!", stringValue);
                        TraceError("WpfDialogItemProperty::GetUnsignedValue()", msg);
                    }
                }
                catch (System.Exception exn)
                {
                    TraceError("WpfDialogItemProperty::GetUnsignedValue()", exn != null ? exn.Message : null);
                }
            }
            return 0U;
        }
        public override void SetDoubleValue(Double i_NewValue)
        {
            // Writes the double into the property's type; for a bool property the zero test is
            // exact, so 0.0 and -0.0 give false and NaN gives true.
            if (CanSetValue())
            {
                try
                {
                    Type propertyType = propertyInfo.PropertyType;
                    if (propertyType == typeof(bool))
                    {
                        bool boolValue = i_NewValue != 0 ? true : false;
                        propertyInfo.SetValue(viewModel, compatibilityRequiresDataInversion ? !boolValue : boolValue);
                    }
                    else if (propertyType == typeof(Int32))
                    {
                        // The value is narrowed to float before the truncating cast, so 2.7 gives
                        // 2 and -2.7 gives -2; above 16777216 the float step can shift the result,
                        // for example 16777217.0 is stored as 16777216.
                        propertyInfo.SetValue(viewModel, (Int32)(float)i_NewValue);
                    }
                    else if (propertyType == typeof(UInt32))
                    {
                        // Same float and truncation steps, and then the signed result is
                        // reinterpreted, so in an unchecked context -1.0 is stored as 4294967295.
                        propertyInfo.SetValue(viewModel, (UInt32)(Int32)(float)i_NewValue);
                    }
                    else if (propertyType == typeof(Double))
                    {
                        propertyInfo.SetValue(viewModel, i_NewValue);
                    }
                    else if (propertyType == typeof(string))
                    {
                        // Formatted with the current culture, so 2.5 may be stored as "2.5" or
                        // "2,5".
                        string stringValue = string.Format("{0}", i_NewValue);
                        propertyInfo.SetValue(viewModel, stringValue);
                    }
                }
                catch (System.Exception exn)
                {
                    TraceError("WpfDialogItemProperty::SetDoubleValue()", exn != null ? exn.Message : null);
                }
            }
        }
        public override Double GetDoubleValue()
        {
            // Widens numeric properties exactly, returns -1 or 0 for a bool after optional
            // inversion, and parses a string property; each failure returns 0.
            if (CanGetValue())
            {
                try
                {
                    Type propertyType = propertyInfo.PropertyType;
                    if (propertyType == typeof(bool))
                    {
                        bool boolValue = (bool)propertyInfo.GetValue(viewModel);
                        boolValue = compatibilityRequiresDataInversion ? !boolValue : boolValue;
                        return boolValue ? -1 : 0;
                    }
                    else if (propertyType == typeof(Int32))
                    {
                        Double doubleValue = (Int32)propertyInfo.GetValue(viewModel);
                        System.GC.KeepAlive(this);
                        return doubleValue;
                    }
                    else if (propertyType == typeof(UInt32))
                    {
                        Double doubleValue = (UInt32)propertyInfo.GetValue(viewModel);
                        System.GC.KeepAlive(this);
                        return doubleValue;
                    }
                    else if (propertyType == typeof(Double))
                    {
                        Double doubleValue = (Double)propertyInfo.GetValue(viewModel);
                        System.GC.KeepAlive(this);
                        return doubleValue;
                    }
                    else if (propertyType == typeof(string))
                    {
                        string stringValue = (string)propertyInfo.GetValue(viewModel);
                        Double doubleValue;
                        // The current-culture parse also accepts integer text, so no integer-first
                        // attempt is needed here.
                        if (Double.TryParse(stringValue, out doubleValue))
                        {
                            return doubleValue;
                        }
                        // Reached for text that is not a number, including a null string.
                        string msg = string.Format("Unable to convert <{0}> value to a double value!", stringValue);
                        TraceError("WpfDialogItemProperty::GetDoubleValue()", msg);
                    }
                }
                catch (System.Exception exn)
                {
                    TraceError("WpfDialogItemProperty::GetDoubleValue()", exn != null ? exn.Message : null);
                }
            }
            return 0;
        }
        public override void SetBoolValue([MarshalAs(UnmanagedType.U1)] bool i_NewValue)
        {
            // This setter applies the inversion flag to every property type, not only to bool
            // properties.
            if (CanSetValue())
            {
                try
                {
                    Type propertyType = propertyInfo.PropertyType;
                    if (propertyType == typeof(bool))
                    {
                        propertyInfo.SetValue(viewModel, compatibilityRequiresDataInversion ? !i_NewValue : i_NewValue);
                    }
                    else if (propertyType == typeof(Int32))
                    {
                        Int32 intValue = i_NewValue ? -1 : 0;
                        // Without inversion, true is -1 and false is 0; with inversion, true gives
                        // 0 and false gives 1 rather than -1.
                        propertyInfo.SetValue(viewModel, compatibilityRequiresDataInversion ? (intValue == 0 ? 1 : 0) : intValue);
                    }
                    else if (propertyType == typeof(UInt32))
                    {
                        UInt32 unsignedValue = i_NewValue ? UInt32.MaxValue : 0;
                        // The (uint) cast keeps both branches UInt32 so that the boxed value
                        // matches the property type; without inversion true is UInt32.MaxValue,
                        // and with inversion true gives 0 and false gives 1.
                        propertyInfo.SetValue(viewModel, compatibilityRequiresDataInversion ? (uint)(unsignedValue == 0 ? 1 : 0) : unsignedValue);
                    }
                    else if (propertyType == typeof(Double))
                    {
                        Double doubleValue = i_NewValue ? -1 : 0;
                        // The outer conditional converts the int from the inner one to double, so
                        // the boxed value is a Double: -1 or 0, or 0 or 1 when inverted.
                        propertyInfo.SetValue(viewModel, compatibilityRequiresDataInversion ? (doubleValue == 0 ? 1 : 0) : doubleValue);
                    }
                    else if (propertyType == typeof(string))
                    {
                        // Stores "True" or "False", the bool's own string form, after optional
                        // inversion.
                        string stringValue = string.Format("{0}", compatibilityRequiresDataInversion ? !i_NewValue : i_NewValue);
                        propertyInfo.SetValue(viewModel, stringValue);
                    }
                }
                catch (System.Exception exn)
                {
                    TraceError("WpfDialogItemProperty::SetBoolValue()", exn != null ? exn.Message : null);
                }
            }
        }
        [return: MarshalAs(UnmanagedType.U1)]
        public override bool GetBoolValue()
        {
            // Treats any non-zero number as true and applies the inversion flag to the bool and
            // numeric property types.
            if (CanGetValue())
            {
                try
                {
                    Type propertyType = propertyInfo.PropertyType;
                    if (propertyType == typeof(bool))
                    {
                        bool boolValue = (bool)propertyInfo.GetValue(viewModel);
                        boolValue = compatibilityRequiresDataInversion ? !boolValue : boolValue;
                        return boolValue;
                    }
                    else if (propertyType == typeof(Int32))
                    {
                        bool boolValue = (Int32)propertyInfo.GetValue(viewModel) == 0 ? false : true;
                        boolValue = compatibilityRequiresDataInversion ? !boolValue : boolValue;
                        return boolValue;
                    }
                    else if (propertyType == typeof(UInt32))
                    {
                        bool boolValue = (UInt32)propertyInfo.GetValue(viewModel) == 0 ? false : true;
                        boolValue = compatibilityRequiresDataInversion ? !boolValue : boolValue;
                        return boolValue;
                    }
                    else if (propertyType == typeof(Double))
                    {
                        // Exact comparison: 0.0 and -0.0 read as false, and NaN reads as true.
                        bool boolValue = (Double)propertyInfo.GetValue(viewModel) == 0 ? false : true;
                        boolValue = compatibilityRequiresDataInversion ? !boolValue : boolValue;
                        return boolValue;
                    }
                    else if (propertyType == typeof(string))
                    {
                        string stringValue = (string)propertyInfo.GetValue(viewModel);
                        bool boolValue;
                        // This branch returns the parsed value without the inversion flag; "False"
                        // gives false, and "0" gives false through the number path while "0.5"
                        // gives true.
                        if (Boolean.TryParse(stringValue, out boolValue))
                        {
                            return boolValue;
                        }
                        else
                        {
                            Double doubleValue;
                            if (Double.TryParse(stringValue, out doubleValue))
                            {
                                return doubleValue != 0;
                            }
                            else
                            {
                                string msg = string.Format("Unable to convert <{0}> value to a boolean value!", stringValue);
                                TraceError("WpfDialogItemProperty::GetBoolValue()", msg);
                            }
                        }
                    }
                }
                catch (System.Exception exn)
                {
                    TraceError("WpfDialogItemProperty::GetBoolValue()", exn != null ? exn.Message : null);
                }
            }
            // A missing property, an unsupported type, unparsable text and caught exceptions all
            // end here as false.
            return false;
        }
    }
}
