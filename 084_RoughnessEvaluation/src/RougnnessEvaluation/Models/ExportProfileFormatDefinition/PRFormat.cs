using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;

namespace RougnnessEvaluation.Models.ExportProfileFormatDefinition
{
  /// <summary>
  /// .PR檔格式
  /// </summary>
  public class PRFormat : NotifyPropertyViewModel
  {
    /// <summary>
    /// 是否需要輸出【Original Primary Profile區段】
    /// </summary>
    public bool IsDProfileRequired
    {
      // Unlike TxtFormat there is no Result section flag in this format.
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
    public PRFormat()
    {
      setDefaultValues();
    }

    /// <summary>
    /// Restores defaults: only the D profile section is on, the other five are off, so a new PR
    /// export holds a single section unless more are chosen.
    /// </summary>
    public void setDefaultValues()
    {
      IsDProfileRequired = true;
      IsPProfileRequired = false;
      IsRProfile4287Required = false;
      IsRProfile13565Required = false;
      IsWProfile4287Required = false;
      IsWProfile13565Required = false;
    }
  }
}
