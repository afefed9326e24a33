using DimensionSharedViews.Models;
using GeometricToleranceView.Views;
using Xunit;

namespace GeometricToleranceView.Tests
{
    /// <summary>
    /// The planar zone dialog's preset vector: the normal of the chosen plane. The dialog's window (WPF) is not created.
    /// </summary>
    public class PlanarZoneDirectionViewModelTests
    {
        [Fact]
        public void PlanarZone_PresetsTheNormalOfThePlane()
        {
            var model = new PlanarZoneDirectionViewModel();
            model.ZoneType = ZoneType.Planar;

            model.PlanarZoneAxis = PlanarZoneAxis.XY;
            Assert.Equal(("0.0", "0.0", "1.0"), (model.I, model.J, model.K));

            model.SetPlanarZone((int)PlanarZoneAxis.YZ, "0.0", "0.0", "0.0", false);
            Assert.Equal(("1.0", "0.0", "0.0"), (model.I, model.J, model.K));
        }
    }
}
