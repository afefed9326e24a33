/*
 * Names feature-data item kinds with explicit integer values that are sparse and not in
 * declaration order, so each member is identified by its number, not its position. Most values lie
 * between 0 and 80; three sit at 2000 to 2002.
 */
namespace PCDLRN
{
    using System.Runtime.InteropServices;
    using System;
    
    
    // Generated from:
    // PCDLRN, Version=0.0.0.0, Culture=neutral, PublicKeyToken=null
    // PCDLRN.FDATA_TYPES
    public enum FDATA_TYPES
    {
        
        /// <summary>
        /// 0 is also default(FDATA_TYPES), so an unassigned field reads as FDATA_CENTROID.
        /// </summary>
        FDATA_CENTROID = 0,
        
        FDATA_VECTOR = 1,
        
        /// <summary>
        /// Declared among small values but numbered 2000; Enum.GetValues lists it after FDATA_GAP2
        /// (80).
        /// </summary>
        FDATA_WIDTH = 2000,
        
        /// <summary>
        /// Gaps such as 2 to 5 have no name; casting those integers gives unnamed values for which
        /// Enum.IsDefined is false.
        /// </summary>
        FDATA_DIAMETER = 6,
        
        FDATA_STARTPOINT = 7,
        
        FDATA_MIDPOINT = 8,
        
        FDATA_ENDPOINT = 9,
        
        FDATA_LENGTH = 14,
        
        FDATA_MINOR_AXIS = 15,
        
        /// <summary>
        /// Numbered 2001, next to FDATA_WIDTH rather than near FDATA_MINOR_AXIS (15).
        /// </summary>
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
        /// Shares 27 with FDATA_TARG in FDATA_DATASET, though the two enums are distinct types.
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
}
