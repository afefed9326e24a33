namespace UserServices.Services
{
    using UserService;
    using System;

    /// <summary>
    /// Request for controller infos; it carries no data.
    /// </summary>
    public interface IUserServiceControllerInfoRequest : IUserService, ICloneable
    {
    }
}
