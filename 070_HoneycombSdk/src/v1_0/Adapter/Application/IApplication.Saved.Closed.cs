using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

namespace Honeycomb.Sdk.v1_0.Adapter.Application
{
   /// <summary>
   /// The infra interface extension to register to receive a notification when a file is saved.
   /// </summary>
   /// <seealso cref="Honeycomb.Sdk.v1_0.Adapter.Application.IAdapterApplication" />
   public interface IApplicationSaved : IAdapterApplication, IAdapter
   {
      /// <summary>
      /// Raised with the adapter as sender and the node of the file that was saved.
      /// </summary>
      event AdapterFileHandler Saved;
   }
}
