/*
 * Models a single hit of a scan feature: its theoretical point and vector, its measured point, a T
 * value, and the index of the hit within the feature. fromPcdmisCommand pulls those values from
 * the feature command at PointIndex, and toPcdmisCommand pushes the hit data back, so PointIndex
 * must be set before either call. The copy constructor and Clone deep-copy both hits through
 * VectorPoint.Clone. CompareTo treats two scan points as equal when hit type, T value and both
 * hits match, and it ignores PointIndex.
 */
using System;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
  public class ScanPoint : IScanPoint, IComparable, IPCDCommandConvertable, ICloneable
  {
    private ScanPointHitTypeEnum hitType = ScanPointHitTypeEnum.Vector;
    private IVectorPoint theoHit = new VectorPoint();
    private IVectorPoint measHit = new VectorPoint();
    private double tValue;
    private int pointIndex;

    public ScanPointHitTypeEnum HitType
    {
      get => this.hitType;
      set => this.hitType = value;
    }

    public IVectorPoint TheoHit
    {
      get => this.theoHit;
      set => this.theoHit = value;
    }

    public IVectorPoint MeasHit
    {
      get => this.measHit;
      set => this.measHit = value;
    }

    public double TValue
    {
      get => this.tValue;
      set => this.tValue = value;
    }

    public int PointIndex
    {
      get => this.pointIndex;
      set => this.pointIndex = value;
    }

    public ScanPoint()
    {
    }

    public ScanPoint(ScanPoint inputScanPoint)
    {
      this.HitType = inputScanPoint.HitType;
      this.TValue = inputScanPoint.TValue;
      this.PointIndex = inputScanPoint.PointIndex;
      // These casts require both hits to be VectorPoint instances; any other IVectorPoint
      // implementation throws InvalidCastException here.
      this.TheoHit = (IVectorPoint)((VectorPoint) inputScanPoint.TheoHit).Clone();
      this.MeasHit = (IVectorPoint)((VectorPoint) inputScanPoint.MeasHit).Clone();
    }

    public int CompareTo(object obj)
    {
      if (!(obj is ScanPoint))
        return -1;
      ScanPoint scanPoint = obj as ScanPoint;
      // TValue must match exactly, while the hit vectors are compared through Vector.CompareTo
      // with its 1E-05 tolerance per component.
      return scanPoint.HitType == this.HitType && scanPoint.TValue == this.TValue && ((VectorPoint) this.TheoHit).CompareTo(scanPoint.TheoHit) == 0 && ((VectorPoint) this.MeasHit).CompareTo(scanPoint.MeasHit) == 0 ? 0 : -1;
    }

    public bool fromPcdmisCommand(PCDLRN.Command cmd)
    {
      if (cmd == null)
        return false;
      // HitType is reset to Vector on every read, whatever it held before.
      this.HitType = ScanPointHitTypeEnum.Vector;
      PCDLRN.FeatCmd featureCommand = cmd.FeatureCommand;
      // Without a feature interface, the hits keep their previous values and only the T value is
      // read.
      if (featureCommand != null)
      {
        // The three reads differ only in hit data type and data set: theoretical centroid,
        // theoretical vector and measured centroid; no measured vector is read.
        PCDLRN.PointData hit1 = featureCommand.GetHit(this.pointIndex, PCDLRN.FHITDATA_TYPES.FHITDATA_CENTROID, PCDLRN.FDATA_DATASET.FDATA_THEO, PCDLRN.FDATA_COORDSYS.FDATA_PART, string.Empty, PCDLRN.ENUM_PLANE_TYPE.PLANE_TOP);
        this.TheoHit.Point.X = hit1.X;
        this.TheoHit.Point.Y = hit1.Y;
        this.TheoHit.Point.Z = hit1.Z;
        PCDLRN.PointData hit2 = featureCommand.GetHit(this.pointIndex, PCDLRN.FHITDATA_TYPES.FHITDATA_VECTOR, PCDLRN.FDATA_DATASET.FDATA_THEO, PCDLRN.FDATA_COORDSYS.FDATA_PART, string.Empty, PCDLRN.ENUM_PLANE_TYPE.PLANE_TOP);
        this.TheoHit.Vector.I = hit2.X;
        this.TheoHit.Vector.J = hit2.Y;
        this.TheoHit.Vector.K = hit2.Z;
        PCDLRN.PointData hit3 = featureCommand.GetHit(this.pointIndex, PCDLRN.FHITDATA_TYPES.FHITDATA_CENTROID, PCDLRN.FDATA_DATASET.FDATA_MEAS, PCDLRN.FDATA_COORDSYS.FDATA_PART, string.Empty, PCDLRN.ENUM_PLANE_TYPE.PLANE_TOP);
        this.MeasHit.Point.X = hit3.X;
        this.MeasHit.Point.Y = hit3.Y;
        this.MeasHit.Point.Z = hit3.Z;
      }
      // When the text does not parse, TryParse sets result to 0, so TValue becomes 0 instead of
      // the call failing.
      double result = 0.0;
      double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.T_VALUE, this.pointIndex), out result);
      this.TValue = result;
      return true;
    }

    /// <summary>
    /// Writes back the same three hit data sets that fromPcdmisCommand reads. The T value is not
    /// written, and true is returned even when the command has no feature interface.
    /// </summary>
    public bool toPcdmisCommand(ref PCDLRN.Command cmd)
    {
      if (cmd == null)
        return false;
      PCDLRN.FeatCmd featureCommand = cmd.FeatureCommand;
      if (featureCommand != null)
      {
        featureCommand.SetHit(this.pointIndex, PCDLRN.FHITDATA_TYPES.FHITDATA_CENTROID, PCDLRN.FDATA_DATASET.FDATA_THEO, this.TheoHit.Point.X, this.TheoHit.Point.Y, this.TheoHit.Point.Z);
        featureCommand.SetHit(this.pointIndex, PCDLRN.FHITDATA_TYPES.FHITDATA_VECTOR, PCDLRN.FDATA_DATASET.FDATA_THEO, this.TheoHit.Vector.I, this.TheoHit.Vector.J, this.TheoHit.Vector.K);
        featureCommand.SetHit(this.pointIndex, PCDLRN.FHITDATA_TYPES.FHITDATA_CENTROID, PCDLRN.FDATA_DATASET.FDATA_MEAS, this.MeasHit.Point.X, this.MeasHit.Point.Y, this.MeasHit.Point.Z);
      }
      return true;
    }

    public object Clone() => (object) new ScanPoint(this);
  }
}
