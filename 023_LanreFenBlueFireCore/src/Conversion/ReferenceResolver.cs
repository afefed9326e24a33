/*
 * Holds a deferred assignment: a storage key, an optional target and a callback. The target is
 * either a field or a property on a local object, or there is none at all. When the referenced
 * object becomes available, Resolve writes it into the target, if one exists, and then runs the
 * callback.
 */
using LanreFen.BlueFire.Core.Data;
using System;
using System.Reflection;

namespace LanreFen.BlueFire.Core.Conversion
{
    public class ReferenceResolver
    {
        public ReferenceResolver(
            object adapterOject, FieldInfo fieldToResolve, BfKey dataItemKey, Action<object> onResolveAction)
        {
            LocalObject = adapterOject;
            FieldToResolve = fieldToResolve;
            DataItemKey = dataItemKey;
            OnResolveAction = onResolveAction;
            IsActionOnly = false;
        }

        public ReferenceResolver(
            object adapterOject, PropertyInfo propertyToResolve, BfKey dataItemKey, Action<object> onResolveAction)
        {
            LocalObject = adapterOject;
            PropertyToResolve = propertyToResolve;
            DataItemKey = dataItemKey;
            IsProperty = true;
            OnResolveAction = onResolveAction;
            IsActionOnly = false;
        }

        /// <summary>
        /// Action-only form: there is no local object or member, so Resolve skips the reflection
        /// write and only invokes the callback. IsProperty is set here but is never read on this
        /// path.
        /// </summary>
        public ReferenceResolver(BfKey dataItemKey, Action<object> onResolveAction)
        {
            DataItemKey = dataItemKey;
            IsProperty = true;
            OnResolveAction = onResolveAction;
            IsActionOnly = true;
        }

        private Action<object> OnResolveAction { get; }

        private object LocalObject { get; }
        private FieldInfo FieldToResolve { get; }
        private PropertyInfo PropertyToResolve { get; }
        public BfKey DataItemKey { get; }

        private bool IsProperty { get; }
        private bool IsActionOnly { get; }

        /// <summary>
        /// The member is written before the callback runs, so the callback sees the field or
        /// property already set. A null callback is skipped.
        /// </summary>
        public void Resolve(object objectToResolve)
        {
            if (!IsActionOnly)
            {
                if (IsProperty)
                {
                    // PropertyInfo.SetValue throws if objectToResolve cannot be assigned to the
                    // property's type.
                    PropertyToResolve.SetValue(LocalObject, objectToResolve);
                }
                else
                {
                    FieldToResolve.SetValue(LocalObject, objectToResolve);
                }
            }

            OnResolveAction?.Invoke(objectToResolve);
        }
    }
}
