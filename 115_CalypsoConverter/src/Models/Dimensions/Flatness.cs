/*
 * Represents a flatness dimension. Copy produces a new instance carrying the settings needed to
 * recreate it, and CreateElement adjusts tolerances, then emits the legacy or the
 * geometric-tolerance flatness command depending on UseLegacy.
 */
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using CalypsoConverter.Services;

namespace CalypsoConverter.Models.Dimensions
{
    public class Flatness : Dimension, IPcdCommandGenerator
    {
        public override Dimension Copy()
        {
            var ret = new Flatness(); 
            // The copy starts with an empty ID, and among the references only RefFeature1Id is
            // carried over.
            ret.ID = "";
            ret.UseLegacy = this.UseLegacy;
            ret.DimensionType = DimensionType;
            ret.Units = this.Units;
            ret.GdtStardard = this.GdtStardard;
            ret.RefFeature1Id = this.RefFeature1Id;
            ret.uppertol = this.uppertol;
            ret.lowertol = this.lowertol;
            ret.value = this.value;
            ret.PartialLength1 = this.PartialLength1;
            ret.PartialLength2 = this.PartialLength2;
            return ret;
        }

        Element IPcdCommandGenerator.CreateElement(PCDLRN.PartProgram prg)
        {
            this.adjustTolerances(prg);
            return this.UseLegacy ? PcDmisCommands.CreateLegacyFlatness(this) : PcDmisCommands.CreateGeolTolFlatness(this);
        }
    }
}
