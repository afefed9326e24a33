/*
 * Wraps a single integer counter, zero on construction, as a cloneable service object. Clone
 * returns a new instance holding the same count.
 */
namespace UserServices.ServiceObjects
{
    using UserService;
    using UserServices.Services;

    public class UserServiceCounter : IUserServiceCounter
    {
        public UserServiceCounter()
        {
            Counter = 0;
        }

        public int Counter { get; set; }

        public static readonly string id = "IUserServiceCounter";
        public string Id => id;

        public object Clone()
        {
            return new UserServiceCounter() 
            { 
                Counter = Counter 
            };
        }
    }
}
