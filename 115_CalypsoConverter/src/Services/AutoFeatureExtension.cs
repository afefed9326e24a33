/*
 * Copies a Geo's center and z-direction vector into an auto feature's theoretical, measured and
 * target points, and carries the Geo's nominal X, Y and Z formulas into the feature's theoretical
 * expressions.
 */
using CalypsoConverter.Models.Features;
using RalraNor.PcdmisAutomationHelper.Interfaces;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;

namespace CalypsoConverter.Services
{
    public static class AutoFeatureExtension
    {
        public static void updateFeatureCenter(this AutoFeature feature, Geo geo)
        {
            ((RalraNor.PcdmisAutomationHelper.ClassLibrary.Feature)feature).TheoPoint = new VectorPoint(geo.Center.X, geo.Center.Y, geo.Center.Z, geo.vz.I, geo.vz.J, geo.vz.K);
            ((RalraNor.PcdmisAutomationHelper.ClassLibrary.Feature)feature).MeasPoint = new VectorPoint(geo.Center.X, geo.Center.Y, geo.Center.Z, geo.vz.I, geo.vz.J, geo.vz.K);
            // The target point is set on the AutoFeature itself, while the theoretical and
            // measured points are set through casts to the Feature type.
            feature.TargetPoint = new VectorPoint(geo.Center.X, geo.Center.Y, geo.Center.Z, geo.vz.I, geo.vz.J, geo.vz.K);
            feature.TheoXExpr = geo.NomXFormula;
            feature.TheoYExpr = geo.NomYFormula;
            feature.TheoZExpr = geo.NomZFormula;
        }
    }
}
