using System.Xml.Serialization;

namespace PcdQdas_ObjectLibrary
{
    /*
 * Characteristic types:
 *
 * AD --   Axis datum, referenced by at least one other axis
 * AN --   Angle
 * _AS --  Artefact specific
 *         Always applicable (with unique default values for AP and PI)
 * BD --   Bore datum, referenced by at least one other bore direction
 * CA --   Least squares circle Zri_;
 * CD --   Circle Zri_
 * CL --   Cylinder Arc_X;
 * CO --   Circle out . Zri_?XX_;
 * CY --   Cylindrician . CylRad_;
 * DP --   Depth
 * DV --   Diameter variation, same as TI - TL.
 *         Only for a part with 2 artefacts having the same nominal of a characteristic.
 * FI --   Flatness (LS);
 * FL --   Flatness . PlaneWid_;
 * GD --   Tracecode GD&T, Fxml-Format = ** NS * Property_type  GD
 * ID --   Bore direction . DeclAngle_;
 * LD --   Bore dir . CentSign
 * LI --   Length out . LenAbsY
 * LT --   Flatness . FlatRef
 * LX --   Length out . LenAbsX
 * LY --   Length out . LenAbsY
 * LZ --   Length out . LenAbsZ
 * MH --   Maxima . HeightMax
 * ND --   Nominal value
 * OD --   Deviation Outer limit
 * PA --   Angular Postion AngPos_X
 * PD --   Distance of X+, Y+, Z+ Stop
 * PE --   Distance (out of center) PntDepth_
 * PL --   Plane direction PlaneX0_AngPosX_
 *         Only for single point plane elements
 * PS --   Sphere out . SphRad
 * PV --   Party variation V
 *         Characteristic name may be added to PV_ID, example _ID.1. Types are : BD, AD, LZ, LY, LX
 * PX --   X-Direction orientation pos . PosOriX_
 * PY --   Y-Direction orientation pos . PosOriY_
 * PZ --   Z-Direction orientation pos . PosOriZ_
 * RA --   Angle (radial circle location)
 * RD --   Ref. dist.??X??X_
 * RL --   Radius Section . RadSectX_Y_
 * RO --   Spherical radius Sph . SphRad
 * SD --   Substitute Standard deviation , URes, omitted at perfect substitute element
 * SQ --   Substitute squareness
 * ST --   Distance (out of line)
 * SY --   Y-actual location
 * TH --   Thickness
 * TI --   Tolerance Upper
 * TL --   Tolerance lower
 * TP --   True position
 * TQ --   Tolerance
 * TR --   True position X
 * WD --   Width
 * WI --   Width At
 * ZF --   Z distance
 * _M --   Measurement specific
 *         Always applicable (with common default values)
 */
    public enum CharacteristicTypeEnum { 
        /// <summary>
        /// None is -1, so AD is 0 and each later member counts up by one. Inserting or reordering
        /// members shifts every value that follows.
        /// </summary>
        None = -1,
	    AD,
	    AN,
	    _AS,
	    BD,
	    CA,
	    CD,
	    CL,
	    CO,
	    CY,
	    DP,
	    DV,
	    FI,
	    FL,
	    GD,
	    ID,
	    LD,
	    LI,
	    LT,
	    LX,
	    LY,
	    LZ,
	    MH,
	    ND,
	    OD,
	    PA,
	    PD,
	    PE,
	    PL,
	    PS,
	    PV,
	    PX,
	    PY,
	    PZ,
	    RA,
	    RD,
	    RL,
	    RO,
	    SD,
	    SQ,
	    ST,
	    SY,
	    TH,
	    TI,
	    TL,
	    TP,
	    TQ,
	    TR,
	    WD,
	    WI,
	    ZF,
        _M
    }

}
