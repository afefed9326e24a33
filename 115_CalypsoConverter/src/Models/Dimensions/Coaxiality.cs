/*
 * Models a coaxiality dimension. After updateRelativeProperties, the legacy form takes its second
 * reference from a datum; otherwise the dimension is rebuilt as a Concentricity and emitted as a
 * geometric-tolerance concentricity command.
 */
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using CalypsoConverter.Services;

namespace CalypsoConverter.Models.Dimensions
{
    public class Coaxiality : Dimension, IPcdCommandGenerator
    {
        /// <summary>
        /// Only the legacy form uses a second reference. Datums are checked tertiary first, so the
        /// last filled datum wins: primary A with secondary B gives B. All three datums must be
        /// non-null.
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

        /// <summary>
        /// Copies the identifying, datum, tolerance and unit fields into a new Concentricity whose
        /// type is set to Concentricity.
        /// </summary>
        private Concentricity convertToConcentricity()
        {
            return new Concentricity()
            {
                ID = ID,
                DimensionType = DimensionType.Concentricity,
                GdtStardard = GdtStardard,
                RefFeature1Id = RefFeature1Id,
                PrimaryDatum = PrimaryDatum,
                SecondaryDatum = SecondaryDatum,
                TertiaryDatum = TertiaryDatum,
                DatumsFeatureInfo = DatumsFeatureInfo,
                uppertol = uppertol,
                lowertol = lowertol,
                value = value,
                Units = Units
            };
        }

        RalraNor.PcdmisAutomationHelper.ClassLibrary.Element IPcdCommandGenerator.CreateElement(PartProgram prg)
        {
            adjustTolerances(prg);
            return UseLegacy ? PcDmisCommands.CreateLegacyCoaxiality(this) :
                               PcDmisCommands.CreateGeoTolConcentricity(convertToConcentricity());
        }
    }
}
