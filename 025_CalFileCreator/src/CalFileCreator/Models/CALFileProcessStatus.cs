/*
 * Three processing outcomes; Completed is 0, the enum's default value.
 */
namespace CalFileCreator.Models
{
    public enum CALFileProcessStatus
    {
        Completed,
        Cancelled,
        Failed
    }
}
