/*
 * Point with a location, optional normal and optional tag. The constructor runs only for new
 * SurfacePoint(), not for default values or array elements.
 */
using cruiser.lanrefen.mt.v1_0_0;

namespace Internal.Schema.V1009
{
    public struct SurfacePoint
    {
        public SdcVector3 Location;
        public SdcVector3? Normal;
        public int? Tag;

        public SurfacePoint()
        {
            Location = new SdcVector3();
            Normal = null;
            Tag = null;
        }
    }
}
