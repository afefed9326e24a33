/*
 * Carries controller details as a list of three-string tuples, typed in the interface as name,
 * value and unit. The list starts null, so readers must check for null.
 */
namespace UserServices.ServiceObjects
{
    using UserService;
    using UserServices.Services;
    using System.Collections.Generic;

    public class UserServiceControllerInfo : IUserServiceControllerInfo
    {
        public UserServiceControllerInfo()
        {
            Infos = null;
        }

        public List<(string, string, string)> Infos { get; set; }

        public static readonly string id = "IUserServiceControllerInfo";
        public string Id => id;

        public object Clone()
        {
            // The copy receives the same list reference, so changes to its entries show through
            // both objects.
            return new UserServiceControllerInfo() 
            { 
                Infos = Infos 
            };
        }
    }
}
