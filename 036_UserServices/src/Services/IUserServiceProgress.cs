/*
 * A read-only view of one ProgressState value, which can be cloned.
 */
namespace UserServices.Services
{
    using UserService;
    using System;

    public interface IUserServiceProgress : IUserService, ICloneable
    {
        ProgressState State { get; }
    }
}
