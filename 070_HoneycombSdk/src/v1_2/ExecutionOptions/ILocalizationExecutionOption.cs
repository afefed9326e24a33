/*
 * Exposes a read-only localization path; unlike its neighbours, it does not extend
 * IExecutionOption.
 */
namespace Honeycomb.Sdk.v1_2.ExecutionOptions
{
    public interface ILocalizationExecutionOption 
    {
        string LocalizationPath { get; }
    }
}
