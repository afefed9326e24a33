/*
 * Builds a Comment element from the given ID, type, expression text and report-output flag.
 */
using PcDmisDispatcher.Features;
using PcDmisDispatcher.Comments;

namespace PcDmisDispatcher
{
    public static class CommentsDispatcher
    {
        public static Element CreateComment(string id, CommentTypesEnum type, string value, bool outRep)
        {
            return new Comment()
            {
                ID = id,
                CommentType = type,
                CommentExpr = value,
                OutputReport = outRep
            };
        }
    }
}
