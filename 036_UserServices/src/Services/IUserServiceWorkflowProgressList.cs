/*
 * A read-only view of workflow steps paired with their states, plus a Changed flag.
 */
namespace UserServices.Services
{
    using System.Collections.Generic;
    using UserService;
    using System;

    public interface IUserServiceWorkflowProgressList : IUserService, ICloneable
    {
        List<(string step, ProgressState state)> Steps { get; }
        bool Changed { get;  }
    }
}
