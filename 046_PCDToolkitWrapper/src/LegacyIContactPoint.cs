/*
 * Implements the contact calibration point and the toolkit data-dictionary interfaces with fixed
 * results and no stored data. Every property setter discards its value. Dictionary reads return
 * null, false, an empty string or a new empty list, and Set, Add, Remove and SetMetaData change
 * nothing. Copy throws whatever it is given, and Dispose(bool) does no work in either branch.
 */
using System;
using System.Collections.Generic;
using CytaVik.Toolkit;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Command.CreationInfo;
using CytaVik.Toolkit.Features;
using Microsoft.Win32;
using System.Runtime.InteropServices;
using CytaVik.Toolkit.MathTools;

class LegacyIContactPoint : IContactCalibrationPoint, IDisposable
{
    /// <summary>
    /// Dispose in this class neither assigns nor frees these two pointers, so their targets are
    /// untouched by disposal.
    /// </summary>
    protected unsafe DataModel.IBasicHit* m_PCDMISBasicHitCmd;
    protected unsafe Garrolor.PCDMIS.IMeasurementRoutine* m_pPartProgram;

    public virtual double AngleA
    {
        set
        {
        }
    }
    public virtual double AngleB
    {
        set
        {
        }
    }
    public virtual Point3 AnalogDeviations
    {
        set
        {
        }
    }
    public virtual double RotaryTableAngle
    {
        set
        {
        }
    }
    public virtual double ProbeRadius
    {
        set
        {
        }
    }
    public virtual Point3 TheoBallCenter
    {
        set
        {

        }

    }
    public virtual Point3 MeasBallCenter
    {
        set
        {

        }
    }

    /// <summary>
    /// Always throws a plain Exception, whatever the source, so any caller copying into this type
    /// must be ready to catch it.
    /// </summary>
    public virtual void Copy(IContactPoint source)
    {
        throw new Exception("LegacyIContactPoint Copy method not implemented");
    }

    public virtual Point3 TheoCentroid
    {
        set
        {

        }
    }
    public virtual Point3 MeasCentroid
    {
        set
        {

        }
    }
    public virtual Point3 TheoVector
    {
        set
        {

        }
    }
    public virtual Point3 MeasVector
    {
        set
        {

        }
    }
    public virtual byte Quality
    {
        get
        {
            return 0;
        }
        set
        {

        }
    }
    public virtual byte Tag
    {
        get
        {
            return 0;
        }
        set
        {

        }

    }

    /// <summary>
    /// Values, CreationInfo and Keys return null rather than empty collections, so enumerating them
    /// needs a null check first.
    /// </summary>
    public virtual ICollection<object> Values
    {
        get
        {
            return null;
        }
    }
    public virtual ICommandCreationInfo CreationInfo
    {
        get
        {
            return null;
        }
    }
    public virtual ICollection<string> Keys
    {
        get
        {
            return null;
        }
    }
    /// <summary>
    /// A new empty list is built on each call, so items a caller adds to it are not kept by this
    /// object.
    /// </summary>
    public virtual ICollection<IToolkitMetaData> ToolkitMetaData
    {
        get
        {
            return new List<IToolkitMetaData>();
        }
    }
    public virtual DataChangeListener Listener
    {
        get
        {
            return null;
        }
    }
    public virtual object Get(string key)
    {
        return null;
    }
    public virtual void Set(string key, object value)
    {
    }
    public virtual void Add(object value, IToolkitMetaData metaData)
    {
    }
    public virtual void Remove(string key)
    {
    }
    public virtual void SetMetaData(string key, IToolkitMetaData metaData)
    {
    }
    public virtual IToolkitMetaData GetMetaData(string key)
    {
        return null;
    }
    public virtual DictionaryAlias GetDictionaryAlias(string key)
    {
        return null;
    }
    public virtual DictionaryAliasDelegate GetDictionaryAliasDelegate(string key)
    {
        return null;
    }

    /// <summary>
    /// Marshalled as a one-byte boolean for native callers. It is always false, which matches Get
    /// returning null for every key.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    public virtual bool Contains(string key)
    {
        return false;
    }
    /// <summary>
    /// Returns this same instance, so the clone is reference-equal to the original rather than an
    /// independent copy.
    /// </summary>
    public virtual object Clone()
    {
        return this;
    }
    /// <summary>
    /// Description is an empty string, while IconName and ImageName are null, so the three cannot
    /// be handled with one check.
    /// </summary>
    public virtual string Description
    {
        get
        {
            return "";
        }
    }
    public virtual string IconName
    {
        get
        {
            return null;
        }
    }
    public virtual string ImageName
    {
        get
        {
            return null;
        }
    }

    protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
    {
        if (disposing)
        {

        }
    }

    /// <summary>
    /// Dispose(true) runs first, then SuppressFinalize removes the finalizer pass, and KeepAlive
    /// holds the object reachable until disposal has finished.
    /// </summary>
    public void Dispose() 
    {
        Dispose(true);
        GC.SuppressFinalize(this);
        GC.KeepAlive(this);
    }
}
