using System.Collections.ObjectModel;
using Honeycomb.Sdk.v1_0.Adapter;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;

namespace CyteTix.Extensions
{
  public static partial class ExtensionMethods
  {
    /// <summary>
    /// Add items to a collection of IValidate types. If the Validate() call returns false, the item will not be added.
    /// </summary>
    /// <typeparam name="T"></typeparam>
    /// <param name="i_Collection">Collection of IValidate types.</param>
    /// <param name="i_Item">Item to add.</param>
    /// <param name="i_Payload">Parameter to pass on to Validate() call. Required.</param>
    public static void AddValid<T>(this ObservableCollection<T> i_Collection, T i_Item, object i_Payload)
    {
      // Items that do not implement IValidate are never added, and neither is any item that fails
      // validation.
      if (i_Item is IValidate validateItem && validateItem.Validate(i_Payload))
      {
        i_Collection.Add(i_Item);
      }
    }
  }
}
