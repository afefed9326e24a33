/*
 * Models a concentricity dimension whose legacy form takes its second reference from a datum;
 * UseLegacy picks the legacy or geometric-tolerance command.
 */
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using CalypsoConverter.Services;

namespace CalypsoConverter.Models.Dimensions
{
    public class Concentricity : Dimension, IPcdCommandGenerator
    {
        /// <summary>
        /// Skipped for the geometric-tolerance form. Otherwise the tertiary, then the secondary,
        /// then the primary datum ID becomes the second reference; nothing changes when all three
        /// are empty.
        /// </summary>
        private void setReferenceFeature2()
        {
            if (!UseLegacy)
                return;

            if (!string.IsNullOrEmpty(TertiaryDatum.ID))
                RefFeature2Id = TertiaryDatum.ID;
            else if (!string.IsNullOrEmpty(SecondaryDatum.ID))
                RefFeature2Id = SecondaryDatum.ID;
            else if (!string.IsNullOrEmpty(PrimaryDatum.ID))
                RefFeature2Id = PrimaryDatum.ID;
        }

        public override void updateRelativeProperties()
        {
            setReferenceFeature2();
        }

        RalraNor.PcdmisAutomationHelper.ClassLibrary.Element IPcdCommandGenerator.CreateElement(PartProgram prg)
        {
            adjustTolerances(prg);
            return UseLegacy ? PcDmisCommands.CreateLegacyConcentricity(this) :
                               PcDmisCommands.CreateGeoTolConcentricity(this);
        }
    }
}
