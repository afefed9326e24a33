using GeometricToleranceView.Services;
using Xunit;

namespace GeometricToleranceView.Tests
{
    /// <summary>
    /// The size tolerance zone rule of the frame editor, with the minus tolerance as the host shows it (signed or
    /// unsigned). The editor's window and feature list (WPF) are not created here.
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
    }
}
