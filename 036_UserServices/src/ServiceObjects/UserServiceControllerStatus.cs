/*
 * Holds a controller status text and a last error text, both null until set. Clone copies both
 * strings into a new instance.
 */
namespace UserServices.ServiceObjects
{
    using UserService;
    using UserServices.Services;

    public class UserServiceControllerStatus : IUserServiceControllerStatus
    {
        public UserServiceControllerStatus()
        {
            Status = null;
            // These are null rather than empty, so readers must test for null before using the
            // text.
            LastError = null;
        }

        public string Status { get; set; }
        public string LastError { get; set; }

        public static readonly string id = "IUserServiceControllerStatus";
        public string Id => id;

        public object Clone()
        {
            return new UserServiceControllerStatus() 
            { 
                Status = Status, 
                LastError = LastError 
            };
        }
    }
}
