/*
 * Defines the kinds of activity as a family of empty marker classes under an abstract base. They
 * carry no data and are used as type arguments, such as TActivity in AllowableActivity, where the
 * type itself is the value.
 */
namespace Honeycomb.Sdk.v1_0.Adapter.Security
{
    /// <summary>
    /// The protected constructor allows only subclasses to be created, and each subclass has a
    /// public parameterless constructor.
    /// </summary>
    public abstract class ActivityType
    {
        protected ActivityType()
        {
        }
    }

    public class Read : ActivityType
    {
        public Read()
        {
        }
    }

    public class Create : ActivityType
    {
        public Create()
        {
        }
    }

    public class Update : ActivityType
    {
        public Update()
        {
        }
    }

    public class Delete : ActivityType
    {
        public Delete()
        {
        }
    }

    public class Execute : ActivityType
    {
        public Execute()
        {
        }
    }

    public class View : ActivityType
    {
        public View()
        {
        }
    }

    public class Attach : ActivityType
    {
        public Attach()
        {
        }
    }

    public class Claim : ActivityType
    {
        public Claim()
        {
        }
    }

    public class Reassign : ActivityType
    {
        public Reassign()
        {
        }
    }

    public class Reject : ActivityType
    {
        public Reject()
        {
        }
    }

    public class SignOff : ActivityType
    {
        public SignOff()
        {
        }
    }
}
