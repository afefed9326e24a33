/*
 * Declares a Boolean validation check in which the object, cancellation token and progress are all
 * optional.
 */
using System;
using System.Threading;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;

namespace Honeycomb.Sdk.v1_0.Adapter
{
   public interface IValidate
   {
      Boolean Validate(Object i_Obj = null, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);
   }
}
