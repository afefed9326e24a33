namespace PCDLRN
{
    using System.Runtime.InteropServices;
    using System;
    
    
    // Generated from:
    // PCDLRN, Version=0.0.0.0, Culture=neutral, PublicKeyToken=null
    // PCDLRN.FHITDATA_TYPES
    public enum FHITDATA_TYPES
    {
        
        /// <summary>
        /// Values are fixed by the COM interface; 12 is not next to the others.
        /// </summary>
        FHITDATA_CENTROID = 0,
        
        FHITDATA_VECTOR = 1,
        
        FHITDATA_BALLCENTER = 12,

        // The final hit (ball centre) and the final hit compensated to the surface, which CalibrationFileCreator
        // reads; their numbers here are the stand-in's (the host's are not in the code base).
        FHITDATA_FINAL = 13,

        FHITDATA_FINAL_SURFACE = 14,
    }
}
