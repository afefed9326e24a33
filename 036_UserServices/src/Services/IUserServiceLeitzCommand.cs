/*
 * A read-only view of a command, its end-of-response string, its synchronous flag and its timeout.
 */
namespace UserServices.Services
{
    using UserService;
    using System;

    public interface IUserServiceLeitzCommand : IUserService, ICloneable
    {
        string Command { get; }
        string EndOfResponse { get; }
        bool SynchronousResponse { get; }
        int EndOfResponseTimeout { get; }
    }
}
