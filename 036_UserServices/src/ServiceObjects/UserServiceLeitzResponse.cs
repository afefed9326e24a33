/*
 * Holds the request and reception strings of an exchange, with a syntax string for each, all null
 * until set. The two subclasses carry the same four strings and differ only in the Id they return.
 * Each overrides the virtual Clone so that the copy keeps its own type and Id.
 */
namespace UserServices.ServiceObjects
{
    using UserService;
    using UserServices.Services;

    public class UserServiceLeitzResponse : IUserServiceLeitzResponse
    {
        public UserServiceLeitzResponse()
        {
            Request = null;
            Reception = null;
            RequestSyntax = null;
            ReceptionSyntax = null;
        }

        public string Request { get; set; }
        public string Reception { get; set; }
        public string RequestSyntax { get; set; }
        public string ReceptionSyntax { get; set; }

        public static readonly string id = "IUserServiceLeitzResponse";
        public virtual string Id => id;

        public virtual object Clone()
        {
            return new UserServiceLeitzResponse() 
            { 
                Request = Request, 
                Reception = Reception, 
                RequestSyntax = RequestSyntax,
                ReceptionSyntax = ReceptionSyntax
            };
        }
    }

    public class UserServiceLeitzResponseTestsoft : UserServiceLeitzResponse
    {
        public UserServiceLeitzResponseTestsoft() : base() { }

        /// <summary>
        /// This hides the base id field. The Id override makes this value visible even through a
        /// base-class reference.
        /// </summary>
        public static readonly new string id = "IUserServiceLeitzResponseTestsoft";
        public override string Id => id;

        public override object Clone()
        {
            return new UserServiceLeitzResponseTestsoft()
            {
                Request = Request,
                Reception = Reception,
                RequestSyntax = RequestSyntax,
                ReceptionSyntax = ReceptionSyntax
            };
        }
    }

    public class UserServiceLeitzResponseInfo : UserServiceLeitzResponse
    {
        public UserServiceLeitzResponseInfo() : base() { }

        public static readonly new string id = "IUserServiceLeitzResponseInfo";
        public override string Id => id;

        /// <summary>
        /// Copies the four strings into an instance of this subclass. Any property added to the
        /// base must be added to each Clone in this file.
        /// </summary>
        public override object Clone()
        {
            return new UserServiceLeitzResponseInfo()
            {
                Request = Request,
                Reception = Reception,
                RequestSyntax = RequestSyntax,
                ReceptionSyntax = ReceptionSyntax
            };
        }
    }
}
