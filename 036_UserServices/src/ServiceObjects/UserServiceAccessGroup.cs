/*
 * Holds one access group name as a cloneable service object. It starts as "Guest" when
 * constructed, and Clone returns a new instance carrying the same group string.
 */
namespace UserServices.ServiceObjects
{
    using UserService;
    using UserServices.Services;

    public class UserServiceAccessGroup : IUserServiceAccessGroup
    {
        public UserServiceAccessGroup()
        {
            this.AccessGroup = "Guest";
        }

        public string AccessGroup { get; set; }

        /// <summary>
        /// Id returns this static value, so all instances report the same key.
        /// </summary>
        public static readonly string id = "IUserServiceAccessGroup";
        public string Id => id;

        public object Clone()
        {
            return new UserServiceAccessGroup() 
            { 
                AccessGroup = AccessGroup 
            };
        }
    }
}
