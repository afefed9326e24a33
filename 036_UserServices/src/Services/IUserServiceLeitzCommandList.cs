/*
 * A read-only view of a command list, though the getter returns a mutable List.
 */
namespace UserServices.Services
{
    using System.Collections.Generic;
    using UserService;
    using System;

    public interface IUserServiceLeitzCommandList : IUserService, ICloneable
    {
        List<IUserServiceLeitzCommand> CommandList { get; }
    }
}
