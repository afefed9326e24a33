// Stand-in for the measuring host's automation type library (PCDLRN): the enums that parts carried themselves,
// built once here with their numbers as those parts gave them, from 025_CalFileCreator/src/PCDLRN/*.cs,
// 032_RalraNor/src/PCDLRN/PCDLRN.BSCANOPMODE_ENUM.cs and 115_CalypsoConverter/src/PCDLRN/ENUM_DIM_OUTPUTTYPE.cs
// (those copies stay out of their parts' builds; 032 also has ENUM_DIM_OUTPUTTYPE, the same as 115's).
// Their [TypeIdentifier] marks are left off: they would hide the enums from Visual Basic callers.
namespace PCDLRN
{
    // from 025_CalFileCreator/src/PCDLRN/ENUM_PLANE_TYPE.cs
    public enum ENUM_PLANE_TYPE
    {

        /// <summary>
        /// Values must match the COM interface, so they must not be renumbered.
        /// </summary>
        PLANE_TOP = 0,

        PLANE_RIGHT = 1,

        PLANE_BACK = 2,

        PLANE_BOTTOM = 3,

        PLANE_LEFT = 4,

        PLANE_FRONT = 5,
    }

    // from 025_CalFileCreator/src/PCDLRN/FDATA_COORDSYS.cs
    public enum FDATA_COORDSYS
    {

        /// <summary>
        /// Numbers are fixed by the COM interface and are not consecutive.
        /// </summary>
        FDATA_POLAR = 4,

        FDATA_CAD = 5,

        FDATA_PARTMM3 = 10,

        FDATA_MACHINE = 11,

        FDATA_PART = 13,
    }

    // from 025_CalFileCreator/src/PCDLRN/FDATA_DATASET.cs
    public enum FDATA_DATASET
    {

        /// <summary>
        /// The values come from the COM interface; FDATA_TARG equals FDATA_TARGET in FDATA_TYPES.
        /// </summary>
        FDATA_THEO = 2,

        FDATA_MEAS = 3,

        FDATA_TARG = 27,

        FDATA_ALL = 100,
    }

    // from 025_CalFileCreator/src/PCDLRN/FDATA_TYPES.cs
    public enum FDATA_TYPES
    {

        /// <summary>
        /// Values are fixed by the COM interface and have gaps; reordering members is safe, but
        /// changing any number breaks calls.
        /// </summary>
        FDATA_CENTROID = 0,

        FDATA_VECTOR = 1,

        /// <summary>
        /// FDATA_WIDTH, FDATA_MAJOR_AXIS and FDATA_SLOT_VECTOR sit in the 2000 range rather than
        /// with the small ids.
        /// </summary>
        FDATA_WIDTH = 2000,

        FDATA_DIAMETER = 6,

        FDATA_STARTPOINT = 7,

        FDATA_MIDPOINT = 8,

        FDATA_ENDPOINT = 9,

        FDATA_LENGTH = 14,

        FDATA_MINOR_AXIS = 15,

        FDATA_MAJOR_AXIS = 2001,

        FDATA_ANGLE = 16,

        FDATA_DEVIATION = 18,

        FDATA_SURFACE_VECTOR = 19,

        FDATA_THICKNESS = 21,

        FDATA_SPACER = 23,

        FDATA_INDENT = 24,

        FDATA_AUTO_MOVE_DISTANCE = 25,

        FDATA_DEPTH = 26,

        /// <summary>
        /// Shares value 27 with FDATA_DATASET.FDATA_TARG, so the enum type keeps the meanings
        /// apart.
        /// </summary>
        FDATA_TARGET = 27,

        FDATA_ANGLE_VECTOR = 29,

        FDATA_PUNCH_VECTOR = 31,

        FDATA_PIN_VECTOR = 33,

        FDATA_PIN_DIAMETER = 35,

        FDATA_REPORT_VECTOR = 36,

        FDATA_REPORT_SURF_VECTOR = 38,

        FDATA_HEIGHT = 40,

        FDATA_MEASURE_VECTOR = 41,

        FDATA_UPDATE_VECTOR = 43,

        FDATA_SNAP_CENTROID = 45,

        FDATA_ANALOG_DEVIATIONS = 46,

        FDATA_CORNER_RADIUS = 47,

        FDATA_AB_ANGLES = 48,

        FDATA_ORG_HIT_VECTOR = 49,

        FDATA_ANGLE2 = 53,

        FDATA_CORNER_VECTOR2 = 58,

        FDATA_CORNER_VECTOR3 = 60,

        FDATA_INDENT2 = 62,

        FDATA_INDENT3 = 63,

        FDATA_OFFSET = 64,

        FDATA_TIPRADIUS = 65,

        FDATA_ROTAB_ANGLE = 66,

        FDATA_SURFACEVECTOR2 = 67,

        FDATA_SURFACEVECTOR2NONORM = 68,

        FDATA_FOCUS1 = 69,

        FDATA_FOCUS2 = 70,

        FDATA_VERTEX = 71,

        FDATA_SCANSEG_START = 72,

        FDATA_SCANSEG_END = 73,

        FDATA_MANSCAN_INCR_DIST = 74,

        FDATA_MANSCAN_INCR_TIME = 75,

        FDATA_WIDTH2 = 76,

        FDATA_MIN_CIRC_SCAN_INIT = 77,

        FDATA_MIN_CIRC_SCAN_DOWN = 78,

        FDATA_FLUSH = 79,

        FDATA_GAP2 = 80,

        FDATA_SLOT_VECTOR = 2002,
    }

    // from 025_CalFileCreator/src/PCDLRN/FHITDATA_TYPES.cs
    public enum FHITDATA_TYPES
    {

        /// <summary>
        /// Values are fixed by the COM interface; 12 is not next to the others.
        /// </summary>
        FHITDATA_CENTROID = 0,

        FHITDATA_VECTOR = 1,

        FHITDATA_BALLCENTER = 12,
    }

    // from 032_RalraNor/src/PCDLRN/PCDLRN.BSCANOPMODE_ENUM.cs
    public enum BSCANOPMODE_ENUM
    {
        BSCANOPMODE_REGULARLEARN = 500011,
        BSCANOPMODE_DEFINEPATHFROMHITS = 500021,
        BSCANOPMODE_HIGHSPEEDFEATUREBASED = 500022,
        BSCANOPMODE_NORMALEXECUTION = 500201
    }

    // from 115_CalypsoConverter/src/PCDLRN/ENUM_DIM_OUTPUTTYPE.cs
    /// <summary>
    /// Declared in the PCDLRN namespace with explicit values 0 to 3; keep these numbers unchanged.
    /// </summary>
    public enum ENUM_DIM_OUTPUTTYPE
    {
        DIMOUTPUT_STATS = 0,
        DIMOUTPUT_REPORT = 1,
        DIMOUTPUT_BOTH = 2,
        DIMOUTPUT_NONE = 3
    }
}
