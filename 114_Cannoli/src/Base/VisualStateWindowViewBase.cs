/*
 * An empty old-name subclass of the v5 VisualStateWindowViewBase.
 */
namespace Cannoli.Base
{
	[System.Obsolete("Use Cannoli.v5_0.Base.VisualStateWindowViewBase instead", false)]
	public class VisualStateWindowViewBase : v5_0.Base.VisualStateWindowViewBase
	{
	}
}
