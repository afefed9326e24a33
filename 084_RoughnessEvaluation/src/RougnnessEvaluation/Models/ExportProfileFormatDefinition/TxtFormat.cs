using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;

namespace RougnnessEvaluation.Models.ExportProfileFormatDefinition
{
  /// <summary>
  /// Txt.Format
  /// </summary>
  public class TxtFormat : NotifyPropertyViewModel
  {
    /// <summary>
    /// 是否需要輸出【Result區段】
    /// </summary>
    public bool IsResultRequired
    {
      // Backing storage and change notification come from the base view model, so binding to these
      // flags updates the export options view.
      get => Get<bool>();
      set => Set(value);
    }
    /// <summary>
    /// 是否需要輸出【Original Primary Profile區段】
    /// </summary>
    public bool IsDProfileRequired
    {
      get => Get<bool>();
      set => Set(value);
    }

    /// <summary>
    /// 是否需要輸出【Original Unfiltered Primary Profile區段】
    /// </summary>
    public bool IsPProfileRequired
    {
      get => Get<bool>();
      set => Set(value);
    }

    /// <summary>
    /// 是否需要輸出【Roughness Profile ISO 4287區段】
    /// </summary>
    public bool IsRProfile4287Required
    {
      get => Get<bool>();
      set => Set(value);
    }

    /// <summary>
    /// 是否需要輸出【Roughness Profile ISO 13565區段】
    /// </summary>
    public bool IsRProfile13565Required
    {
      get => Get<bool>();
      set => Set(value);
    }

    /// <summary>
    /// 是否需要輸出【Waviness Profile ISO 4287區段】
    /// </summary>
    public bool IsWProfile4287Required
    {
      get => Get<bool>();
      set => Set(value);
    }

    /// <summary>
    /// 是否需要輸出【Waviness Profile ISO 13565區段】
    /// </summary>
    public bool IsWProfile13565Required
    {
      get => Get<bool>();
      set => Set(value);
    }

    /// <summary>
    /// Constructor
    /// </summary>
    public TxtFormat()
    {
      // set default values
      setDefaultValues();
    }

    /// <summary>
    /// Restores the default of every section flag, so all seven sections are exported unless turned
    /// off afterwards; the constructor calls this, so a new instance starts with everything on.
    /// </summary>
    public void setDefaultValues()
    {
      IsResultRequired = true;
      IsDProfileRequired = true;
      IsPProfileRequired = true;
      IsRProfile4287Required = true;
      IsRProfile13565Required = true;
      IsWProfile4287Required = true;
      IsWProfile13565Required = true;
    }
  }
}
