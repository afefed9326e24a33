/*
 * A read-only view of a single type name string, which can be cloned.
 */
namespace UserServices.Services
{
    using UserService;
    using System;

    public interface IUserServiceType : IUserService, ICloneable
    {
        string Type { get; } 
    }
}
