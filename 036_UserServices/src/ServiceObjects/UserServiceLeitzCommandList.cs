/*
 * Holds a list of commands, starting empty, as one cloneable service object.
 */
namespace UserServices.ServiceObjects
{
    using UserService;
    using UserServices.Services;
    using System.Collections.Generic;

    public class UserServiceLeitzCommandList : IUserServiceLeitzCommandList
    {
        public UserServiceLeitzCommandList()
        {
            CommandList = new List<IUserServiceLeitzCommand>();
        }

        public List<IUserServiceLeitzCommand> CommandList { get; set; }

        public static readonly string id = "IUserServiceLeitzCommandList";
        public string Id => id;

        public object Clone()
        {
            // The copy gets the same list instance, not copies of the commands, so adding to or
            // removing from one list shows in the other.
            return new UserServiceLeitzCommandList()
            {
                CommandList = CommandList
            };
        }
    }
}
