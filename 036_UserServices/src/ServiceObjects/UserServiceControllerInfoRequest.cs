/*
 * Carries no data. It is a request marker whose only content is its fixed Id string, and Clone
 * returns a fresh empty instance.
 */
namespace UserServices.ServiceObjects
{
    using UserService;
    using UserServices.Services;

    public class UserServiceControllerInfoRequest : IUserServiceControllerInfoRequest
    {
        public UserServiceControllerInfoRequest()
        {
        }

        public static readonly string id = "IUserServiceControllerInfoRequest";
        public string Id => id;

        public object Clone()
        {
            return new UserServiceControllerInfoRequest();
        }
    }
}
