using System.Collections.Generic;
using OptimizeWizard.Services;
using Xunit;

namespace OptimizeWizard.Tests
{
    /// <summary>
    /// The host's bridge (071) drives the wizard through OptimizeWizardService.Instance: Set… feeds the
    /// step view models, user edits come back through the …ChangedEvent actions. One singleton, so the
    /// tests run one after the other.
    /// </summary>
    [Collection("OptimizeWizardService")]
    public class OptimizeWizardServiceTests
    {
        private static OptimizeWizardService Service => OptimizeWizardService.Instance;

        [Fact]
        public void HostSettersFillTheStepsWithoutCallingBackButTipValuesDo()
        {
            var calls = new List<string>();
            Service.AllFeatureChangedEvent = v => calls.Add("all " + v);
            Service.FilterAngleChangedEvent = v => calls.Add("angle " + v);
            Service.TipAValueChangedEvent = v => calls.Add("tipA " + v);

            Service.SetAllFeature(true);
            Service.SetFilterAngle(12.5);
            Service.SetTipAValue(45);

            Assert.True(Service.getFeatureOrderingViewModel().AllFeatures);
            Assert.Equal(12.5, Service.getFeatureOrderingViewModel().FilterAngle);
            Assert.Equal(45, Service.getAddTipsViewModel().TipAValue);
            Assert.Equal(new[] { "tipA 45" }, calls);
            Assert.True(Service.IsRaiseEvent);
        }

        [Fact]
        public void EditsOnTheStepsGoBackToTheHost()
        {
            var calls = new List<string>();
            Service.FilterAngleChangedEvent = v => calls.Add("angle " + v);
            Service.SortFeaturesChangedEvent = v => calls.Add("sort " + v);
            Service.TipCValueChangedEvent = v => calls.Add("tipC " + v);

            Service.getFeatureOrderingViewModel().FilterAngle = 7;
            Service.getFeatureOrderingViewModel().SortFeatures = !Service.getFeatureOrderingViewModel().SortFeatures;
            Service.getAddTipsViewModel().TipCValue = 90;
            Service.getFeatureOrderingViewModel().FilterAngle = 7;

            Assert.Equal(new[] { "angle 7", "sort " + Service.getFeatureOrderingViewModel().SortFeatures, "tipC 90" }, calls);
        }

        [Fact]
        public void SkippingTipManagementMutesTheTipSetters()
        {
            Service.TipBValueChangedEvent = v => { };
            Service.SetTipBValue(10);
            Service.setSkipTipsManagement(true);
            try
            {
                Service.SetTipBValue(20);
                Service.SetProbeDialogOpen(true);
                Assert.Equal(10, Service.getAddTipsViewModel().TipBValue);
                Assert.False(Service.getAddTipsViewModel().IsProbeDialogOpen);
            }
            finally
            {
                Service.setSkipTipsManagement(false);
            }
        }

        [Fact]
        public void SavingsFractionsBecomePercentagesForTwoArms()
        {
            var optimizing = Service.getOptimizingViewModel();

            Service.SetSavingsIndicators(new List<double> { 0.4, 0.1, 0.3 });
            Assert.Equal(2, optimizing.NumberOfSavingIndicators);
            Assert.Equal("60%", optimizing.OptimizedFirstPercentageLengthParsed);
            Assert.Equal("90%", optimizing.OptimizedSecondPercentageLengthParsed);

            // No saving for the first arm (-9.9999999999999E+9), a negative one for the second (taken as 0).
            Service.SetSavingsIndicators(new List<double> { -9.9999999999999E+9, -0.2 });
            Assert.Equal(1, optimizing.NumberOfSavingIndicators);
            Assert.Equal("0%", optimizing.OptimizedSecondPercentageLengthParsed);
        }
    }
}
