// Stand-in for the host automation's Feature type (added for 009_DimensionSharedViews, which names it only in an
// alias, `using Feature = PCDLRN.Feature;`, and calls nothing of it).
namespace PCDLRN
{
    public partial class Feature
    {
    }
}
