// The interfaces of this library's object model (namespace PcDmisDispatcher.Interfaces), missing from the files shipped;
// written from their implementers (Point, Vector, VectorPoint, BasicHit, ScanPoint, Feature, Element, RegistrySettings)
// in this library's own vocabulary (FromPcdmisCommand/ToPcdmisCommand), after RalraNor.PcdmisAutomationHelper.Interfaces.
using System.Collections.Generic;

namespace PcDmisDispatcher.Interfaces
{
    public interface IPoint
    {
        double X { get; set; }
        double Y { get; set; }
        double Z { get; set; }
    }

    public interface IVector
    {
        double I { get; set; }
        double J { get; set; }
        double K { get; set; }
    }

    public interface IVectorPoint : System.ICloneable
    {
        IPoint Point { get; set; }
        IVector Vector { get; set; }
    }

    public interface IHitPoint
    {
        IVectorPoint TheoHit { get; set; }
        IVectorPoint MeasHit { get; set; }
    }

    public interface IScanPoint
    {
        ScanPointHitTypeEnum HitType { get; set; }
        IVectorPoint TheoHit { get; set; }
        IVectorPoint MeasHit { get; set; }
        double TValue { get; set; }
    }

    public interface IFeature
    {
        string ID { get; set; }
        string UID { get; set; }
        Enum.CoordinateTypeEnum CoordinateType { get; set; }
        IVectorPoint TheoPoint { get; set; }
        IVectorPoint MeasPoint { get; set; }
    }

    /// <summary>An object read from and written to a host command.</summary>
    public interface IPCDCommandConvertable
    {
        bool FromPcdmisCommand(PCDLRN.Command cmd);
        bool ToPcdmisCommand(ref PCDLRN.Command cmd);
    }

    /// <summary>An object that creates its own command in a part program.</summary>
    public interface IPCDCommandCreatable
    {
        PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram);
    }

    /// <summary>Registry values set for the import and restored afterwards (RegistrySettings).</summary>
    public interface IRegistrySettings
    {
        void set(string key, object newValue);
        void restore();
        void CurrentUserset(string key, object newValue);
        void CurrentUserrestore();
    }
}
