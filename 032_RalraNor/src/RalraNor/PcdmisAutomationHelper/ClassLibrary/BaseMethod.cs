/*
 * Abstract root for construction-method objects: each subclass must read itself from and write
 * itself to a PCDLRN Command, clone itself, and compare itself with another method.
 */
using System;

using PCDLRN;
using Newtonsoft.Json;

using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public abstract class BaseMethod : IComparable, IPCDCommandConvertable, ICloneable
    {
        public abstract bool fromPcdmisCommand(Command cmd);

        public abstract bool toPcdmisCommand(ref Command cmd);

        #region IClonable

        public abstract object Clone();

        #endregion

        #region IComparable

        public abstract int CompareTo(object obj);

        #endregion
    }
}
