namespace SizeCommandViewControl.ViewModels
{
    /// <summary>
    /// Lists geometric feature kinds, from F_NONE through shapes such as circle, plane, slot and
    /// torus. The icon template selector uses member names as resource keys, so renaming a member
    /// breaks its template lookup.
    /// </summary>
    public enum FeatureType
    {
        F_NONE,
        F_POINT,
        F_CIRCLE,
        F_SPHERE,
        F_LINE,
        F_CONE,
        F_CYLINDER,
        F_PLANE,
        F_CURVE,
        F_SLOT,
        F_SET,
        F_ELLIPSE,
        F_SURFACE,
        F_FIXTURE,
        F_OBJECT,
        F_PROFILE2D,
        F_FLUSHANDGAP,
        F_BLOB,
        F_POINTCLOUD,
        F_POLYGON,
        F_TORUS,
        F_WIDTH3D,
        F_WIDTH2D,
        F_FACE,
        F_MESH,
        F_GAGE,
        F_2DRADIUS,
        F_WIDTH1D,
    }
}
