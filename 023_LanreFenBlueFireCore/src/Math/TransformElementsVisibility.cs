/*
 * Holds twelve independent visibility flags, one per transform element. SetAllVisible turns every
 * one of them on in a single call.
 */
using System;

namespace LanreFen.BlueFire.Core.Math
{
    public class TransformElementsVisibility
    {
        /// <summary>
        /// Each flag is an auto-property with the bool default, so a new instance reports every
        /// element hidden until a flag is set.
        /// </summary>
        public bool XVisible { get; set; }
        public bool YVisible { get; set; }
        public bool ZVisible { get; set; }
        public bool NXVisible { get; set; }
        public bool NYVisible { get; set; }
        public bool NZVisible { get; set; }
        public bool RXVisible { get; set; }
        public bool RYVisible { get; set; }
        public bool RZVisible { get; set; }
        public bool DXVisible { get; set; }
        public bool DYVisible { get; set; }
        public bool DZVisible { get; set; }

        /// <summary>
        /// There is no matching call to hide all elements, so flags that should be off again must
        /// be cleared one by one.
        /// </summary>
        public void SetAllVisible()
        {
            XVisible = true;
            YVisible = true;
            ZVisible = true;
            NXVisible = true;
            NYVisible = true;
            NZVisible = true;
            RXVisible = true;
            RYVisible = true;
            RZVisible = true;
            DXVisible = true;
            DYVisible = true;
            DZVisible = true;
        }
    }
}
