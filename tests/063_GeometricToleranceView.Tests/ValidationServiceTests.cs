using System.Runtime.Serialization;
using GeometricToleranceView.Services;
using GeometricToleranceView.Views;
using Xunit;

namespace GeometricToleranceView.Tests
{
    /// <summary>
    /// The size tolerance zone rule of the frame editor, with the minus tolerance as the host shows it (signed or
    /// unsigned), and the axes' reported flag that follows same-named axes of other features. The editor's window and
    /// feature list (WPF) are not created here: the model is taken without its constructor.
    /// </summary>
    public class ValidationServiceTests
    {
        [Fact]
        public void SizeZone_MustBeOpen_WithTheMinusToleranceSignedOrUnsigned()
        {
            var service = GeometricToleranceViewService.Instance;
            var validation = new ValidationService(service);
            try
            {
                service.GetIsMinusTolShowNeg = () => false;
                Assert.True(validation.IsValidSizeToleranceZone(0.02, 0.02));
                Assert.True(validation.IsValidSizeToleranceZone(0.02, -0.01));
                Assert.False(validation.IsValidSizeToleranceZone(0.02, -0.02));
                Assert.False(validation.IsValidSizeToleranceZone(-0.03, 0.02));

                service.GetIsMinusTolShowNeg = () => true;
                Assert.True(validation.IsValidSizeToleranceZone(0.02, -0.02));
                Assert.False(validation.IsValidSizeToleranceZone(0.02, 0.02));
                Assert.False(validation.IsValidSizeToleranceZone(-0.02, 0.01));
            }
            finally
            {
                service.GetIsMinusTolShowNeg = () => false;
            }
        }
    
        [Fact]
        public void AxisEdit_OnlyAReportedChangeIsCopiedToSameNamedAxesOfOtherFeatures()
        {
            var service = GeometricToleranceViewService.Instance;
            var model = (MainWindowModel)FormatterServices.GetUninitializedObject(typeof(MainWindowModel));
            model.Nominals = new System.Collections.ObjectModel.ObservableCollection<DimensionSharedViews.Models.AxisItem>();
            var property = typeof(GeometricToleranceViewService).GetProperty("MainWindowModel");
            var old = property.GetValue(service);
            property.SetValue(service, model);
            try
            {
                service.CreateAxis(1, true, "X", "10", "0.1", "0.1", false);
                service.CreateAxis(2, true, "X", "20", "0.1", "0.1", false);
                var (first, second) = (model.Nominals[0], model.Nominals[1]);

                first.PlusTol = "0.2";
                first.Nominal = "11";
                Assert.True(second.IsReported);

                first.IsReported = false;
                Assert.False(second.IsReported);
            }
            finally
            {
                property.SetValue(service, old);
            }
        }
    }
}
