/*
 * Holds per-trace value rules: mandatory flag, maximum length, upper-case restriction and value
 * type, each notifying on change. CopySettingsFrom lets a dialog edit a separate instance and
 * later write the result back field by field.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using System;
using System.ComponentModel;

namespace TraceFieldView
{
  public class TraceValueSettings : NotifyPropertyViewModel
  {
    public TraceValueSettings()
    {
      IsMandatory = false;
      // New settings allow up to 255 characters with no type restriction.
      MaxLength = 255;
      UpperCaseOnly = false;
      ValueType = ValueTypeEnum.TypeNone;
    }

    public bool IsMandatory
    {
      get { return Get<bool>(nameof(IsMandatory)); }
      set { Set(value, nameof(IsMandatory)); }
    }

    public int MaxLength
    {
      get { return Get<int>(nameof(MaxLength)); }
      set { Set(value, nameof(MaxLength)); }
    }

    public bool UpperCaseOnly
    {
      get { return Get<bool>(nameof(UpperCaseOnly)); }
      set { Set(value, nameof(UpperCaseOnly)); }
    }

    public ValueTypeEnum ValueType
    {
      get { return Get<ValueTypeEnum>(nameof( ValueType)); }
      set { Set(value, nameof(ValueType)); }
    }

    /// <summary>
    /// Each member carries a Description text alongside its name.
    /// </summary>
    public enum ValueTypeEnum
    {
      [Description("None")] TypeNone,
      [Description("Integer")] Integer,
      [Description("Float")] Float,
      [Description("Date/Time format")] DateTime,
      [Description("Alpha numerical")] AlphaNumeric,
      [Description("File name")]FileName,
      [Description("Special coding")]SpecialCoding
    }

    public void CopySettingsFrom(TraceValueSettings properties)
    {
      // A null source leaves every current value untouched.
      if (properties == null)
      {
        return;
      }

      // Each assignment goes through its own setter, so every field that differs raises its own
      // change notification.
      this.IsMandatory = properties.IsMandatory;
      this.MaxLength = properties.MaxLength;
      this.UpperCaseOnly = properties.UpperCaseOnly;
      this.ValueType = properties.ValueType;
    }
  }
}
