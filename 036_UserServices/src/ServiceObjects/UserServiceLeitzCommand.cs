/*
 * Describes a command together with how its response is ended and awaited: an end-of-response
 * string, a synchronous flag and a timeout value. The two subclasses add no data and differ from
 * the base only in the Id they report. Id and Clone are virtual so that each subclass overrides
 * both. Clone must build the subclass type so that the copy keeps its Id.
 */
namespace UserServices.ServiceObjects
{
    using UserService;
    using UserServices.Services;

    public class UserServiceLeitzCommand : IUserServiceLeitzCommand
    {
        public UserServiceLeitzCommand()
        {
            Command = string.Empty;
            EndOfResponse = string.Empty;
            SynchronousResponse = true;
            EndOfResponseTimeout = 0;
        }

        public string Command { get; set; }
        public string EndOfResponse { get; set; }
        public bool SynchronousResponse { get; set; }
        public int EndOfResponseTimeout { get; set; }

        public static readonly string id = "IUserServiceLeitzCommand";
        public virtual string Id => id;

        public virtual object Clone()
        {
            return new UserServiceLeitzCommand() 
            { 
                Command = Command, 
                EndOfResponse = EndOfResponse, 
                SynchronousResponse = SynchronousResponse,
                EndOfResponseTimeout = EndOfResponseTimeout
            };
        }
    }

    public class UserServiceLeitzCommandTestsoft : UserServiceLeitzCommand
    {
        public UserServiceLeitzCommandTestsoft() : base() { }

        /// <summary>
        /// The new keyword hides the base static field. The overridden Id returns this value, so
        /// even a reference of the base type reports the subclass key.
        /// </summary>
        public static readonly new string id = "IUserServiceLeitzCommandTestsoft";
        public override string Id => id;

        public override object Clone()
        {
            // Clone constructs this subclass rather than the base, so the copy keeps this Id. A
            // property added to the base must also be copied here.
            return new UserServiceLeitzCommandTestsoft()
            {
                Command = Command,
                EndOfResponse = EndOfResponse,
                SynchronousResponse = SynchronousResponse,
                EndOfResponseTimeout = EndOfResponseTimeout
            };
        }
    }

    public class UserServiceLeitzCommandInfo : UserServiceLeitzCommand
    {
        public UserServiceLeitzCommandInfo() : base() { }

        public static readonly new string id = "IUserServiceLeitzCommandInfo";
        public override string Id => id;

        /// <summary>
        /// This mirrors the other Clone overrides; each one lists the four base properties by hand.
        /// </summary>
        public override object Clone()
        {
            return new UserServiceLeitzCommandInfo()
            {
                Command = Command,
                EndOfResponse = EndOfResponse,
                SynchronousResponse = SynchronousResponse,
                EndOfResponseTimeout = EndOfResponseTimeout
            };
        }
    }
}
