/*
 * Process-wide registry that maps a native handle to the control service created for it, reached
 * through a lazily created single instance. Callers register a service under its handle, look it
 * up later and remove it when done.
 */
using System;
using System.Collections.Generic;

namespace PcDmisShared
{
    /**
     * This class provides Services classes to the clients of plugin
     */
    public class ManagedControlServiceContainer
    {

        private static ManagedControlServiceContainer serviceContainer;
        private Dictionary<IntPtr, BaseManagedControlService> controlServiceMap = new Dictionary<IntPtr, BaseManagedControlService>();
        private ManagedControlServiceContainer() { }

        public static ManagedControlServiceContainer getInstance()
        {
            if (serviceContainer == null)
            {
                serviceContainer = new ManagedControlServiceContainer();
            }
            return serviceContainer;
        }

        public void addControlService(IntPtr handle, BaseManagedControlService controlService)
        {
            // Dictionary.Add throws on a handle already registered, so remove it first to replace
            // it.
            controlServiceMap.Add(handle, controlService);
        }

        public void removeControlService(IntPtr handle)
        {
            controlServiceMap.Remove(handle);
        }

        public BaseManagedControlService getControlService(IntPtr handle)
        {
            // An unknown handle yields null rather than an exception.
            if (controlServiceMap.ContainsKey(handle))
            {
                return controlServiceMap[handle];
            }
            else
            {
                return null;
            }
        }
    }
}
