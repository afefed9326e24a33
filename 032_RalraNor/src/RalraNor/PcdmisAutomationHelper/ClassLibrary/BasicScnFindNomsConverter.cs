/*
 * Translates a scan's find-nominals mode to and from the integer toggle index used for that
 * setting in PC-DMIS. The index for a mode depends on the scan's method type: each group of method
 * types has its own ordered list of allowed modes, and the index is the mode's position in that
 * list, starting at 1. Both methods read the method type and the current mode from the scan passed
 * to the constructor at each call. Inputs outside a group's list fall back to -1 when writing and
 * to MASTER when reading, so a write followed by a read does not always return the starting mode.
 */
using System;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// A class to assist converting Toggle Indexes to a more readable BasicScnNomsMode.
    /// </summary>
    public class BasicScnFindNomsConverter
    {
        /// <summary>
        /// The scan whose method type picks the mapping table and whose noms mode is converted; it
        /// is read at each call rather than copied.
        /// </summary>
        private BasicScn scanFeature;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="inputScan"></param>
        public BasicScnFindNomsConverter(BasicScn inputScan)
        {
            scanFeature = inputScan;
        }

        /// <summary>
        /// Convert the BasicScnNomsMode setting into an integer toggle index.
        /// </summary>
        /// <returns></returns>
        public int toPcdmisToggleIndex()
        {
            // Stays -1 when the mode is not in the method type's list. For example, a Circle scan
            // set to NOMINALS returns -1.
            int ret = -1;

            switch (scanFeature.BasicScnMethodType)
            {
                case BasicScnMethodTypeEnum.Axis:
                case BasicScnMethodTypeEnum.Center:
                case BasicScnMethodTypeEnum.Circle:
                case BasicScnMethodTypeEnum.Cylinder:
                    // These four method types offer only two choices: MASTER is 1 and FIND_NOMS is
                    // 2.
                    if (scanFeature.BasicScnNomsMode == FindNomsTypeEnum.MASTER)
                        ret = 1;
                    else if (scanFeature.BasicScnNomsMode == FindNomsTypeEnum.FIND_NOMS)
                        ret = 2;
                    break;

                case BasicScnMethodTypeEnum.Perimeter:
                case BasicScnMethodTypeEnum.Rotary:
                case BasicScnMethodTypeEnum.Freeform:
                    // Same as above, with NOMINALS added as a third choice at index 3.
                    if (scanFeature.BasicScnNomsMode == FindNomsTypeEnum.MASTER)
                        ret = 1;
                    else if (scanFeature.BasicScnNomsMode == FindNomsTypeEnum.FIND_NOMS)
                        ret = 2;
                    else if (scanFeature.BasicScnNomsMode == FindNomsTypeEnum.NOMINALS)
                        ret = 3;
                    break;


                case BasicScnMethodTypeEnum.Line:                   
                    // Line puts NOM first, so MASTER moves to 2 and FIND_NOMS to 3. The same mode
                    // therefore gets a different index here than for other method types.
                    if (scanFeature.BasicScnNomsMode == FindNomsTypeEnum.NOM)
                        ret = 1;
                    else if (scanFeature.BasicScnNomsMode == FindNomsTypeEnum.MASTER)
                        ret = 2;
                    else if (scanFeature.BasicScnNomsMode == FindNomsTypeEnum.FIND_NOMS)
                        ret = 3;
                    break;
                case BasicScnMethodTypeEnum.UV:
                    // UV has no FIND_NOMS entry, so NOMINALS takes index 2.
                    if (scanFeature.BasicScnNomsMode == FindNomsTypeEnum.MASTER)
                        ret = 1;
                    else if (scanFeature.BasicScnNomsMode == FindNomsTypeEnum.NOMINALS)
                        ret = 2;
                    break;

                case BasicScnMethodTypeEnum.Grid:
                    // Grid maps every mode to 1.
                    ret = 1;
                    break;


                default:
                    // Any other method type uses the enum's underlying numeric value as the index.
                    ret = (int)scanFeature.BasicScnNomsMode;
                    break;

            }
            return ret;
        }

        /// <summary>
        /// Converts from an integer toggle index to a BasicScnNomsMode.
        /// </summary>
        /// <param name="toggleIndex">The toggle index to convert.</param>
        /// <returns></returns>
        public FindNomsTypeEnum fromPcdmisIndex(int toggleIndex)
        {
            // MASTER is the result for any index not in the method type's list. For example, index
            // 3 on a Circle scan, or the -1 produced above, both read back as MASTER.
            FindNomsTypeEnum ret = FindNomsTypeEnum.MASTER;

            switch (scanFeature.BasicScnMethodType)
            {
                case BasicScnMethodTypeEnum.Axis:
                case BasicScnMethodTypeEnum.Center:
                case BasicScnMethodTypeEnum.Circle:
                case BasicScnMethodTypeEnum.Cylinder:
                    if (toggleIndex == 1)
                        ret = FindNomsTypeEnum.MASTER;
                    else if (toggleIndex == 2)
                        ret = FindNomsTypeEnum.FIND_NOMS;
                    break;

                case BasicScnMethodTypeEnum.Perimeter:
                case BasicScnMethodTypeEnum.Rotary:
                case BasicScnMethodTypeEnum.Freeform:
                    if (toggleIndex == 1)
                        ret = FindNomsTypeEnum.MASTER;
                    else if (toggleIndex == 2)
                        ret = FindNomsTypeEnum.FIND_NOMS;
                    else if (toggleIndex == 3)
                        ret = FindNomsTypeEnum.NOMINALS;
                    break;

                case BasicScnMethodTypeEnum.Line:
                    // This is the reverse of Line's order above: 1 is NOM, 2 is MASTER, 3 is
                    // FIND_NOMS.
                    if (toggleIndex == 1)
                        ret = FindNomsTypeEnum.NOM;
                    else if (toggleIndex == 2)
                        ret = FindNomsTypeEnum.MASTER;
                    else if (toggleIndex == 3)
                        ret = FindNomsTypeEnum.FIND_NOMS;
                    break;

                case BasicScnMethodTypeEnum.UV:
                    if (toggleIndex == 1)
                        ret = FindNomsTypeEnum.MASTER;
                    else if (toggleIndex == 2)
                        ret = FindNomsTypeEnum.NOMINALS;
                    break;

                case BasicScnMethodTypeEnum.Grid:
                    // Every Grid index reads back as MASTER, whatever mode was written.
                    ret = FindNomsTypeEnum.MASTER;
                    break;


                default:
                    // The index is cast to the enum with no range check, so a value with no named
                    // member passes through as an unnamed enum value.
                    ret = (FindNomsTypeEnum)toggleIndex;
                    break;
            }
            
            return ret;
        }
    }
}
