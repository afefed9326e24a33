/*
 * Six plane orientations with explicit values 0 to 5: top, right, back, bottom, left, front;
 * PLANE_TOP is the default.
 */
namespace PCDLRN
{
    using System.Runtime.InteropServices;
    using System;
    
    
    // Generated from:
    // PCDLRN, Version=0.0.0.0, Culture=neutral, PublicKeyToken=null
    // PCDLRN.ENUM_PLANE_TYPE
    public enum ENUM_PLANE_TYPE
    {
        
        PLANE_TOP = 0,
        
        PLANE_RIGHT = 1,
        
        PLANE_BACK = 2,
        
        PLANE_BOTTOM = 3,
        
        PLANE_LEFT = 4,
        
        PLANE_FRONT = 5,
    }
}
