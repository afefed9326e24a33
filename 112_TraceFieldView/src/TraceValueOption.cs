/*
 * One selectable value of a trace; its Value is normalised through the owning trace's settings.
 */
using PcDmisShared;
using System;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;

namespace TraceFieldView
{
  public class TraceValueOption : NotifyPropertyViewModel
  {
    public TraceValueOption(  )
    {
    }

    public string Value
    {
      get { return Get<string>(nameof(Value)); }
      set
      {
        // Without a Parent no upper-casing happens; otherwise " abc " with UpperCaseOnly becomes
        // "ABC" after the trim below.
        if (Parent != null && Parent.ValueSettings.UpperCaseOnly)
        {
          value = value.ToUpper();
        }

        Set(value.Trim(), nameof(Value));
      }
    }

    public bool IsDefault
    {
      get { return Get<bool>(nameof(IsDefault)); }
      set
      {
        Set(value, nameof(IsDefault));
      }
    }

    public Trace Parent { get; set; }
  }
}
