/*
 * Feature kinds with explicit consecutive values from 0 to 27, so each can be cast to and from a
 * stored integer. F_NONE, at 0, is also the enum's default value.
 */
namespace DimensionSharedViews.Models
{
    public enum FeatureType
    {
        F_NONE = 0,
        F_POINT = 1,
        F_CIRCLE = 2,
        F_SPHERE = 3,
        F_LINE = 4,
        F_CONE = 5,
        F_CYLINDER = 6,
        F_PLANE = 7,
        F_CURVE = 8,
        F_SLOT = 9,
        F_SET = 10,
        F_ELLIPSE = 11,
        F_SURFACE = 12,
        F_FIXTURE = 13,
        F_OBJECT = 14,
        F_PROFILE2D = 15,
        F_FLUSHANDGAP = 16,
        F_BLOB = 17,
        F_POINTCLOUD = 18,
        F_POLYGON = 19,
        F_TORUS = 20,
        F_WIDTH3D = 21,
        F_WIDTH2D = 22,
        F_FACE = 23,
        F_MESH = 24,
        F_GAGE = 25,
        F_2DRADIUS = 26,
        F_WIDTH1D = 27
    }
}
