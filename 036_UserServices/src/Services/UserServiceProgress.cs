/*
 * Defines the three progress states, and a cloneable object that holds one of them. The object
 * starts at Open, the first member of the enum.
 */
namespace UserServices.Services
{
    public enum ProgressState
    {
        Open,
        InProgress,
        Done
    }
}

namespace UserServices.ServiceObjects
{
    using UserService;
    using UserServices.Services;

    public class UserServiceProgress : IUserServiceProgress
    {
        public UserServiceProgress()
        {
            // Open is also the default value of ProgressState, so this assignment only makes that
            // starting state explicit.
            State = ProgressState.Open;
        }

        public ProgressState State { get; set; }

        public static readonly string id = "IUserServiceProgress";
        public string Id => id;

        public object Clone()
        {
            return new UserServiceProgress() 
            {
                State = State
            };
        }
    }
}
