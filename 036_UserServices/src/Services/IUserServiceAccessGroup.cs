/*
 * A read-only view of one access group name, which can be cloned.
 */
namespace UserServices.Services
{
    using UserService;
    using System;

    public interface IUserServiceAccessGroup : IUserService, ICloneable
    {
        string AccessGroup { get; }
    }
}
