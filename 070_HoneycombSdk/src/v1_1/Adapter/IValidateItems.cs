using Honeycomb.Sdk.v1_0.Adapter;

namespace Honeycomb.Sdk.v1_1.Adapter
{
    /// <summary>
    /// An embedded view that validates against the whole selection: Validate receives the list of
    /// selected nodes.
    /// </summary>
    public interface IValidateItems : IValidate
    {
    }
}
