/*
 * A read-only view of a controller status and its last error text.
 */
namespace UserServices.Services
{
    using UserService;
    using System;

    public interface IUserServiceControllerStatus : IUserService, ICloneable
    {
        string Status { get; }
        string LastError { get; }
    }
}
