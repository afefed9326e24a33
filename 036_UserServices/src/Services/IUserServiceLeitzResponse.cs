/*
 * A read-only view of a request, its reception, and the syntax string of each.
 */
namespace UserServices.Services
{
    using UserService;
    using System;

    public interface IUserServiceLeitzResponse : IUserService, ICloneable
    {
        string Request { get; }
        string Reception { get; }
        string RequestSyntax { get; }
        string ReceptionSyntax { get; }
    }
}
