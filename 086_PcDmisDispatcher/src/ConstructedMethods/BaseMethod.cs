/*
 * Base for the constructed-method settings classes. Each virtual conversion, clone and comparison
 * member throws NotImplementedException until a subclass overrides it, and epsilon is the
 * tolerance the subclasses use when comparing double fields.
 */
using PcDmisDispatcher.Interfaces;
using PCDLRN;
using System;

namespace PcDmisDispatcher.ConstructedMethods;

public class BaseMethod : IComparable, IPCDCommandConvertable, ICloneable
{
    public const double epsilon = 0.01;
    #region IPCDCommandConvertable

    public virtual bool FromPcdmisCommand(Command cmd)
    {
        throw new NotImplementedException();
    }

    public virtual bool ToPcdmisCommand(ref Command cmd)
    {
        throw new NotImplementedException();
    }
    #endregion

    #region ICloneable
    public virtual object Clone()
    {
        throw new NotImplementedException();
    }
    #endregion

    #region IComparable
    public virtual int CompareTo(object obj)
    {
        throw new NotImplementedException();
    }
    #endregion
}
