/*
 * Enumerates PC-DMIS comment kinds, numbered 1 through 6 starting with PCD_COMMENT_OPER.
 */
namespace PcDmisDispatcher.Comments
{
    public enum CommentTypesEnum
    {
        PCD_COMMENT_OPER = 1,
        PCD_COMMENT_REPORT,
        PCD_COMMENT_INPUT,
        PCD_COMMENT_DOCUMENTATION,
        PCD_COMMENT_YESNO,
        PCD_COMMENT_READOUT
    }
}
