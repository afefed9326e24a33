namespace Cannoli.v5_0.Base.ViewModels.Simple
{
    /// <summary>
    /// A plain simple model to derive custom models from.
    /// </summary>
    public class CustomModelBase : SimpleModelBase
    {
    }
}
