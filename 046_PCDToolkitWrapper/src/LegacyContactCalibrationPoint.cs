/*
 * Implements IContactCalibrationPoint and IDisposable with fixed behavior. Setters discard their
 * values; getters return null, zero, false or an empty description; and Copy throws. Clone returns
 * this same instance rather than a new object. The protected Dispose does nothing here, so
 * Dispose() only runs that hook and suppresses finalization; subclasses can override the hook to
 * release resources.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.InteropServices;

using Garrolor.PCDMIS;
using DataModel;

using CytaVik.Toolkit;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.Command.CreationInfo;
using CytaVik.Toolkit.Command.CommandData;

internal class LegacyContactCalibrationPoint : IContactCalibrationPoint, IDisposable
{
	protected unsafe IBasicHit* m_PCDMISBasicHitCmd;

	protected unsafe IMeasurementRoutine* m_pPartProgram;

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
	/// Throws for every source, including null.
	/// </summary>
	public virtual void Copy(IContactPoint source)
	{
		throw new Exception("IContactCalibrationPoint Copy method not implemented");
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

	public virtual ICollection<IToolkitMetaData> ToolkitMetaData
	{
		get
		{
			return null;
		}
	}

	public virtual DataChangeListener Listener
	{
		get
		{
			return null;
		}
	}

	/// <summary>
	/// Key lookups find nothing: Get, GetMetaData and the alias lookups return null, and Contains
	/// returns false for any key.
	/// </summary>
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

	public virtual bool Contains(string key)
	{
		return false;
	}

	/// <summary>
	/// Returns the same instance, so a change made through the clone also affects the original.
	/// </summary>
	public virtual object Clone()
	{
		return this;
	}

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
	}

	/// <summary>
	/// SuppressFinalize tells the runtime not to finalize this object after an explicit Dispose.
	/// </summary>
	public void Dispose()
	{
		this.Dispose(true);
		GC.SuppressFinalize(this);
		GC.KeepAlive(this);
	}
}
