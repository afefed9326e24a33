using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Xml.Serialization;

namespace qif30 {
  [Serializable()]
  [DesignerCategory("code")]
  [DebuggerStepThrough()]
  [GeneratedCode("xsd", "4.0.30319.1")]
  [XmlType(Namespace="http://qifstandards.org/xsd/qif3")]
  public class RulesUnitsType {
    
    private AreaUnitType areaUnitField;
    
    private AngularUnitType angularUnitField;
    
    private ForceUnitType forceUnitField;
    
    private LinearUnitType linearUnitField;
    
    private MassUnitType massUnitField;
    
    private PressureUnitType pressureUnitField;
    
    private SpeedUnitType speedUnitField;
    
    private TemperatureUnitType temperatureUnitField;
    
    private TimeUnitType timeUnitField;
    
    private uint nField;
    
    public AreaUnitType AreaUnit {
      get {
        return this.areaUnitField;
      }
      set {
        this.areaUnitField = value;
      }
    }
    
    public AngularUnitType AngularUnit {
      get {
        return this.angularUnitField;
      }
      set {
        this.angularUnitField = value;
      }
    }
    
    public ForceUnitType ForceUnit {
      get {
        return this.forceUnitField;
      }
      set {
        this.forceUnitField = value;
      }
    }
    
    public LinearUnitType LinearUnit {
      get {
        return this.linearUnitField;
      }
      set {
        this.linearUnitField = value;
      }
    }
    
    public MassUnitType MassUnit {
      get {
        return this.massUnitField;
      }
      set {
        this.massUnitField = value;
      }
    }
    
    public PressureUnitType PressureUnit {
      get {
        return this.pressureUnitField;
      }
      set {
        this.pressureUnitField = value;
      }
    }
    
    public SpeedUnitType SpeedUnit {
      get {
        return this.speedUnitField;
      }
      set {
        this.speedUnitField = value;
      }
    }
    
    public TemperatureUnitType TemperatureUnit {
      get {
        return this.temperatureUnitField;
      }
      set {
        this.temperatureUnitField = value;
      }
    }
    
    public TimeUnitType TimeUnit {
      get {
        return this.timeUnitField;
      }
      set {
        this.timeUnitField = value;
      }
    }
    
    [XmlAttribute]
    public uint n {
      get {
        return this.nField;
      }
      set {
        this.nField = value;
      }
    }
  }
}
