/*
 * Checks how CreationRoutineOptions maps routine-creation options to host values. With null it
 * gives INCH and GD&T standard 1. With an MM unit option and an ISO standard option it gives MM
 * and 0. The two private classes are minimal holders for the one property each option interface
 * needs.
 */
using System.Collections.Generic;
using Honeycomb.Sdk.v1_1.ExecutionOptions;
using Honeycomb.Sdk.v1_2.HostApplication;
using PCDLRN;
using Xunit;

namespace b.Tests
{
    public class CreationRoutineOptionsTests
    {
        private class UnitOption : IRoutineCreateOptionUnitType
        {
            public MeasureUnitType RoutineCreateOptionUnitType { get; set; }
        }

        private class StandardOption : IRoutineCreateOptionGDTStandardType
        {
            public GDTStandardType RoutineCreateOptionGDTStandardType { get; set; }
        }

        [Fact]
        public void A_routine_is_created_in_the_chosen_unit_and_standard_else_in_inch_and_ASME()
        {
            var defaults = new CreationRoutineOptions(null);
            Assert.Equal(PCDUNITS.INCH, defaults.UnitType);
            Assert.Equal(1, defaults.GDTStandard);

            var chosen = new CreationRoutineOptions(new List<IRoutineCreateOption>
            {
                new UnitOption { RoutineCreateOptionUnitType = MeasureUnitType.MM },
                new StandardOption { RoutineCreateOptionGDTStandardType = GDTStandardType.ISO },
            });
            Assert.Equal(PCDUNITS.MM, chosen.UnitType);
            Assert.Equal(0, chosen.GDTStandard);
        }
    }
}
