/*
 * Subclasses the v5_0 VisualStateWindowViewBase under the v4_0 namespace and adds no behaviour.
 */
namespace Cannoli.v4_0.Base
{
    [System.Obsolete(@"Use Cannoli.v5_0.Base.VisualStateWindowViewBase instead", false)]
    public class VisualStateWindowViewBase : Cannoli.v5_0.Base.VisualStateWindowViewBase
    {
        public VisualStateWindowViewBase() : base()
        {
        }
    }
}
