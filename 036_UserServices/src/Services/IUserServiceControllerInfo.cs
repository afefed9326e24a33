/*
 * A read-only view of controller details as tuples of name, value and unit strings.
 */
namespace UserServices.Services
{
    using System.Collections.Generic;
    using UserService;
    using System;

    public interface IUserServiceControllerInfo : IUserService, ICloneable
    {
        List<(string name, string value, string unit)> Infos { get; }
    }
}
