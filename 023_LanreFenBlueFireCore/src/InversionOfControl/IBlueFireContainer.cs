namespace LanreFen.BlueFire.Core.InversionOfControl
{
    /// <summary>
    /// How long a registered type's instance lives in the container.
    /// </summary>
    public enum TypeLifeTime
    {
        Transient,
        Singleton
    }

    /// <summary>
    /// The registration side of the host's container, as the parts' Ioc.RegisterTypes hooks use it.
    /// </summary>
    public interface IBlueFireContainer
    {
        IBlueFireContainer RegisterType<TFrom, TTo>(TypeLifeTime lifeTime = TypeLifeTime.Transient) where TTo : TFrom;

        IBlueFireContainer RegisterInstance<T>(T instance);
    }
}
