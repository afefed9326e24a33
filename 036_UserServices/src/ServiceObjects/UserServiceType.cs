/*
 * Holds one type name string, null until set, as a cloneable service object. Clone returns a new
 * instance with the same name.
 */
namespace UserServices.ServiceObjects
{
    using System;
    using UserService;
    using UserServices.Services;

    public class UserServiceType : IUserServiceType
    {
        public UserServiceType()
        {
            Type = null;
        }

        public string Type { get; set; }

        public static readonly string id = "IUserServiceType";
        public string Id => id;

        public object Clone()
        {
            return new UserServiceType() 
            { 
                Type = Type 
            };
        }
    }
}
