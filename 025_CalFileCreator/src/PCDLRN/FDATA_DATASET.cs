namespace PCDLRN
{
    using System.Runtime.InteropServices;
    using System;
    
    
    // Generated from:
    // PCDLRN, Version=0.0.0.0, Culture=neutral, PublicKeyToken=null
    // PCDLRN.FDATA_DATASET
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
}
