/*
 * A two-value choice between ISO4287 and ISO13565 evaluation.
 */
namespace RoughnessClassLibrary.Evaluation
{
    public enum StandardTypeEnum
    {
        ISO4287,
        ISO13565
    }
}
