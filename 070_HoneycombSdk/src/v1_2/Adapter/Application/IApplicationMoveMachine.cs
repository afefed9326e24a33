#region usings
using System;
using System.Threading;
using System.Threading.Tasks;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_1.ExecutionOptions;
#endregion

namespace Honeycomb.Sdk.v1_2.Adapter.Application
{
    /// <summary>
    /// Moves share one result shape: the bool tells whether the movement was generated and the
    /// string carries the accompanying message.
    /// </summary>
    public interface IApplicationMoveMachine : v1_0.Adapter.Application.IAdapterApplication
    {
        /// <summary>
        /// Moves the RAM to a specific absolute point
        /// </summary>
        /// <param name="i_Unit">To use with FCSM_RAM and when using individual axle.</param>
        /// <param name="i_X">The position to which you want to move, for example: -> 400.5 [mm]</param>
        /// <param name="i_Y">The position to which you want to move, for example: -> 400.5 [mm]</param>
        /// <param name="i_Z">The position to which you want to move, for example: -> 400.5 [mm]</param>
        /// <returns>A definition if the movement was generated or not</returns>
        Task<Tuple<bool, string>> MoveRamToAbsolutePoint(MeasureUnitType i_Unit, double i_X, double i_Y, double i_Z, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

        /// <summary>
        /// Moves the machine to a specific absolute point
        /// </summary>
        /// <returns>A definition if the movement was generated or not</returns>
        Task<Tuple<bool, string>> MoveToAbsolutePoint(MeasureUnitType i_Unit, double i_X, double i_Y, double i_Z, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

        /// <summary>
        /// Moves the machine to a specific relative point
        /// </summary>
        /// <returns>A definition if the movement was generated or not</returns>
        Task<Tuple<bool, string>> MoveToRelativePoint(MeasureUnitType i_Unit, double i_OffsetX, double i_OffsetY, double i_OffsetZ, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);
    }
}
