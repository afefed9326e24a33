/*
 * A read-only view of workflow steps with their states, paired with a WorkflowProgressOperation
 * value.
 */
namespace UserServices.Services
{
    using System.Collections.Generic;
    using UserService;
    using System;

    public interface IUserServiceWorkflowProgressOperation : IUserService, ICloneable
    {
        List<(string step, ProgressState state)> Steps { get; }
        WorkflowProgressOperation Operation { get; }
    }
}
