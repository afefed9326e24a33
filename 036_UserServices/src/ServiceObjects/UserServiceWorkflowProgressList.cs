/*
 * Holds named workflow steps, each paired with a ProgressState, plus a Changed flag. It starts
 * with an empty list and the flag set to false.
 */
namespace UserServices.ServiceObjects
{
    using UserService;
    using UserServices.Services;
    using System.Collections.Generic;

    public class UserServiceWorkflowProgressList : IUserServiceWorkflowProgressList
    {
        public UserServiceWorkflowProgressList()
        {
            Steps = new List<(string, ProgressState)>();
            Changed = false;
        }

        public List<(string step, ProgressState state)> Steps { get; set; }
        public bool Changed { get; set; }

        public static readonly string id = "IUserServiceWorkflowProgressList";
        public string Id => id;

        public object Clone()
        {
            // Steps passes the same list, so replacing a tuple in one object is seen by the other.
            // Only Changed is copied by value.
            return new UserServiceWorkflowProgressList() 
            { 
                Steps = Steps,
                Changed = Changed
            };
        }
    }
}
