/*
 * Settable pallet position of the current part (part number, column, row) and first/last flags,
 * which are not checked against each other.
 */
namespace Honeycomb.Sdk.v1_1.ExecutionOptions.DefaultImplementation
{
  public class ExecutionOptionPalletInfo : IExecutionOptionPalletInfo
  {
    #region IExecutionOptionPalletInfo

    public int CurrentPalletPart { get; set; }

    public int CurrentColumn { get; set; }

    public int CurrentRow { get; set; }

    public bool FirstPalletPart { get; set; }

    public bool LastPalletPart { get; set; }

    #endregion

  }
}
