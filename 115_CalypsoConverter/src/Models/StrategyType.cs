/*
 * Twenty-six strategy kinds numbered implicitly from zero with None as the default; reordering
 * members changes the integer behind each later name.
 */
namespace CalypsoConverter.Models
{
    public enum StrategyType
    {
        None, Einzelpunkte, Raum_Punkt, Mid, Recall, Intersect, Pierce, ConcentricCircles, Helix, SinglePoints, PolyLine, PlaneCircle, Orig, RecallPoints, Generic, Average, Minimum, Maximum, ConeCircle, PRTO, PROJ, CAST, Reverse, MultipleStrategy, BfReComp, TranslatedPlane
    }
}
