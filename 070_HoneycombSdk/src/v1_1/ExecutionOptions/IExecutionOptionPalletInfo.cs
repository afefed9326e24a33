/*
 * Execution option that locates the current part on a pallet by its part number, column and row,
 * with flags marking the first and last pallet part.
 */
using System.Runtime.CompilerServices;

namespace Honeycomb.Sdk.v1_1.ExecutionOptions
{
    public interface IExecutionOptionPalletInfo : IExecutionOption
    {
        #region Properties

        int CurrentPalletPart { get; set; }

        int CurrentColumn { get; set; }

        int CurrentRow { get; set; }

        // only for measurement reports
        bool FirstPalletPart { get; set; }

        bool LastPalletPart { get; set; }

        #endregion
    }
}
