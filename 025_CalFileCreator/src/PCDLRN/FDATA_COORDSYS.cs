/*
 * Coordinate-system selectors with explicit, non-contiguous values (4, 5, 10, 11, 13);
 * default(FDATA_COORDSYS) is 0, which names no member.
 */
namespace PCDLRN
{
    using System.Runtime.InteropServices;
    using System;
    
    
    // Generated from:
    // PCDLRN, Version=0.0.0.0, Culture=neutral, PublicKeyToken=null
    // PCDLRN.FDATA_COORDSYS
    public enum FDATA_COORDSYS
    {
        
        FDATA_POLAR = 4,
        
        FDATA_CAD = 5,
        
        FDATA_PARTMM3 = 10,
        
        FDATA_MACHINE = 11,
        
        FDATA_PART = 13,
    }
}
