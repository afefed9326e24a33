/*
 * A read-only view of one integer counter, which can be cloned.
 */
namespace UserServices.Services
{
    using UserService;
    using System;

    public interface IUserServiceCounter : IUserService, ICloneable
    {
        int Counter { get; }
    }
}
