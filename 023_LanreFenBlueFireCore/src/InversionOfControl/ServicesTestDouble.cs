/*
 * Provider with no registrations: a non-nullable value type resolves to its default (int gives 0),
 * and every other type resolves to null.
 */
using System;

namespace LanreFen.BlueFire.Core.InversionOfControl
{
    public class ServicesTestDouble : IServiceProvider
    {
        public object GetService(Type serviceType)
        {
            if (serviceType.IsValueType && Nullable.GetUnderlyingType(serviceType) == null)
            {
                return Activator.CreateInstance(serviceType);
            }
            return null;
        }
    }
}
