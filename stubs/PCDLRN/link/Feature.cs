// Stand-in for the host automation's Feature type, linked into 009_DimensionSharedViews' own compilation: 009 names it
// only in an alias (`using Feature = PCDLRN.Feature;`) and calls nothing of it. It is internal there, because a public
// PCDLRN.Feature would clash with the Feature classes of parts that import PCDLRN beside their own (115).
namespace PCDLRN
{
    internal class Feature
    {
    }
}
