/*
 * Defines Read and Init as workflow operations. It also defines a cloneable object that pairs one
 * of them with a list of step-and-state tuples. The object starts as Read with an empty list.
 */
namespace UserServices.Services
{
    public enum WorkflowProgressOperation
    {
        Read,
        Init
    }
}

namespace UserServices.ServiceObjects
{
    using UserService;
    using UserServices.Services;
    using System.Collections.Generic;

    public class UserServiceWorkflowProgressOperation : IUserServiceWorkflowProgressOperation
    {
        public UserServiceWorkflowProgressOperation()
        {
            Steps = new List<(string, ProgressState)>();
            Operation = WorkflowProgressOperation.Read;
        }

        public List<(string step, ProgressState state)> Steps { get; set; }
        public WorkflowProgressOperation Operation { get; set; }

        public static readonly string id = "IUserServiceWorkflowProgressOperation";
        public string Id => id;

        public object Clone()
        {
            // Clone shares the Steps list with the original, so the copy is not an independent
            // snapshot of the steps. Only Operation is copied by value.
            return new UserServiceWorkflowProgressOperation() 
            { 
                Steps = Steps,
                Operation = Operation
            };
        }
    }
}
