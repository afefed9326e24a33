/*
 * Collects SwiftCheck execution settings: which checks run, temperature compensation, artefact
 * values for the length bar, ring gauge and sphere, touch and move speeds with pre-hit retract,
 * Mpe values for touch-trigger and analogue probing, and a results file path per check.
 */
#region using
using Honeycomb.Sdk.v1_1.ExecutionOptions;
#endregion

namespace Honeycomb.Sdk.v1_2.ExecutionOptions
{
    public interface ISwiftCheckExecutionOptions : IExecutionOption
    {
        int AxisConv { get; set; }
        bool UseTempComp { get; set; }
        /// <summary>
        /// Four flags choose the checks to run; the length bar, ring gauge, sphere and wrist checks
        /// each have a results file path further down.
        /// </summary>
        bool LengthBarCheck { get; set; }
        bool RingGaugeCheck { get; set; }
        bool SphereCheck { get; set; }
        bool WristCheck { get; set; }
        /// <summary>
        /// Length bar values are raw doubles; this contract fixes no unit for the Cte, size,
        /// uncertainty or extra uncertainty.
        /// </summary>
        double LengthBarCte { get; set; }
        double LengthBarSize { get; set; }
        double LengthBarUncertainty { get; set; }
        double LengthBarExtraUncertainty { get; set; }
        /// <summary>
        /// Ring gauge values add a roundness and its uncertainty to the Cte, diameter and
        /// uncertainty fields.
        /// </summary>
        double RingGaugeCte { get; set; }
        double RingGaugeDiameter { get; set; }
        double RingGaugeUncertainty { get; set; }
        double RingGaugeRoundness { get; set; }
        double RingGaugeRoundnessUncertainty { get; set; }
        /// <summary>
        /// Sphere values follow the ring gauge set field for field.
        /// </summary>
        double SphereCte { get; set; }
        double SphereDiameter { get; set; }
        double SphereUncertainty { get; set; }
        double SphereRoundness { get; set; }
        double SphereRoundnessUncertainty { get; set; }
        double TouchSpeed { get; set; }
        double MoveSpeed { get; set; }
        double PreHitRetract { get; set; }
        string SerialNoCmmId { get; set; }
        /// <summary>
        /// Mpe values come in A, B and L groups of three, for touch trigger and for analogue, each
        /// group with a standard and an Ext variant.
        /// </summary>
        double TouchTriggerMpeA { get; set; }
        double TouchTriggerMpeB { get; set; }
        double TouchTriggerMpeL { get; set; }
        double TouchTriggerExtMpeA { get; set; }
        double TouchTriggerExtMpeB { get; set; }
        double TouchTriggerExtMpeL { get; set; }
        double AnalogueMpeA { get; set; }
        double AnalogueMpeB { get; set; }
        double AnalogueMpeL { get; set; }
        double AnalogueExtMpeA { get; set; }
        double AnalogueExtMpeB { get; set; }
        double AnalogueExtMpeL { get; set; }
        /// <summary>
        /// The wrist check has no artefact values of its own, only this results path.
        /// </summary>
        string LengthBarResultsFilePath { get; set; }
        string RingGaugeResultsFilePath { get; set; }
        string SphereResultsFilePath { get; set; }
        string WristResultsFilePath { get; set; }

        bool PromptOperatorId { get; set; }
    }
}
