/*
 * Static service locator. Get resolves through a replaceable IServiceProvider, which is a
 * ServicesTestDouble until Register is called, so reference types resolve to null by default.
 */
using Microsoft.Extensions.DependencyInjection;
using System;

namespace LanreFen.BlueFire.Core.InversionOfControl
{
    public static class Services
    {
        private static IServiceProvider _provider;

        static Services()
        {
            _provider = new ServicesTestDouble();
        }

        public static void Register(IServiceProvider provider)
        {
            // The field is static, so this affects every later Get in the process.
            _provider = provider;
        }

        public static T Get<T>()
        {
            return _provider.GetService<T>();
        }
    }
}
