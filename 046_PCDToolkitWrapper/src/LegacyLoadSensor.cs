/*
 * Wraps a load-probes command as a toolkit IProbe and keeps the sensor in a field rather than in
 * the inherited key store. Get and Add both intercept the Sensor key, so the Sensor property,
 * Get("Sensor") and Add with Sensor-typed metadata all share m_Sensor. The active-tip command sits
 * in a plain field with no link to the store.
 */
using System;
using System.Collections.Generic;
using CytaVik.Toolkit;
using CytaVik.Toolkit.Sensors;
using CytaVik.Toolkit.Command;
using Garrolor.PCDMIS;
using DataModel;
using Measurement;
using System.Runtime.InteropServices;
using System.Runtime.ExceptionServices;
using CytaVik.Toolkit.MathTools;
using System.Windows;
using CytaVik.Toolkit.Command.CommandData;

class LegacyLoadSensor : LegacyCommand, IProbe
{
    protected unsafe DataModel.ILoadProbes* baseCommand;
  public ISensor  m_Sensor;
 public   ISetActiveTipCommand setActiveTipCommand;

    public static Guid StaticCreationGUID
    {
        get
        {
            Guid guid = new Guid("56C7B568-BD5D-4074-886F-8DD9659F0A00");

            return (guid);
        }
    }
    public virtual string FileName
    {
        get
        {
            return this.Get("Filename") as string;
        }
        set
        {
            Set("Filename", value);
        }

    }

    /// <summary>
    /// Precondition: value must not be null, because Tips is read at once, and Tips must be a
    /// List&lt;ISensorTip&gt; or the cast throws. If the created metadata has DataType Sensor, Add
    /// replaces m_Sensor with the managed sensor built from baseCommand. Otherwise base.Add stores
    /// that sensor, and m_Sensor keeps the value that was assigned.
    /// </summary>
    public virtual unsafe ISensor Sensor
    {
        set
        {
            m_Sensor = value;

            if (value.Tips != null)
            {
                ISensor local = ManagedProbeHelper.CreateNewManagedSensor(this.baseCommand, null, (List<ISensorTip>)value.Tips);

                IToolkitMetaData localIToolkitMetaData = (IToolkitMetaData)Module1.CreateToolkitMetaData("Sensor", false, false, false);

                this.Add(local, localIToolkitMetaData);
            }
            GC.KeepAlive(this);
        }
        get
        {
            return ((ISensor)Get("Sensor"));
        }
    }

    public virtual ISetActiveTipCommand SetActiveTipCommand
    {
        set
        {
            this.setActiveTipCommand = (ISetActiveTipCommand)value;
        }
        get
        {
            return this.setActiveTipCommand;
        }
    }

    public override object Get(string i_Key)
    {
        // The match is ordinal and case-sensitive: only the exact key Sensor is answered from the
        // field. Every other key, including a lowercase sensor, goes to the base store.
        if (i_Key == "Sensor")
        {
            GC.KeepAlive(this);
            return this.m_Sensor;
        }
        return base.Get(i_Key);
    }
    public override void Add(object i_Object, IToolkitMetaData i_ToolkitMetaData)
    {
       string str = "Sensor";

      // Only metadata whose DataType is exactly Sensor goes to the field; all other objects go to
      // the base store.
      if(i_ToolkitMetaData.DataType == str)
        this.m_Sensor = (ISensor)i_Object;
      else
      {
          base.Add(i_Object, i_ToolkitMetaData);
      }
    }
    public override Guid CreationGUID
    {
        get
        {
            Guid guid = new Guid("56C7B568-BD5D-4074-886F-8DD9659F0A00");
            GC.KeepAlive(this);
            return (guid);
        }
    }
    [HandleProcessCorruptedStateExceptions]
    protected override void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
    {
        if (disposing)
        {
            try
            {
            }
            finally
            {
                base.Dispose(disposing);
            }
        }
        else
            base.Dispose(disposing);
    }



}
