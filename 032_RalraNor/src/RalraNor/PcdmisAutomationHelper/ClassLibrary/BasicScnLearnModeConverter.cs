/*
 * Converts a scan's learn mode in two directions. It writes the mode to a basic scan command's
 * operation mode, and it maps a toggle index back to a learn mode according to the scan's method
 * type. The constructor keeps a basic-scan handle only when the given command is a basic scan
 * object. Without that handle, writing the mode does nothing. Reading uses per-method-type tables
 * and falls back to NORMAL for unlisted indexes.
 */
using System;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// A class to assist converting Toggle Indexes to a more readable BasicScnLearnMode.
    /// </summary>
    public class BasicScnLearnModeConverter
    {
        /// <summary>
        /// The scan supplying the learn mode to write and the method type that selects the index
        /// table.
        /// </summary>
        private BasicScn scanFeature;
        /// <summary>
        /// Null unless the constructor received a basic scan command.
        /// </summary>
        private PCDLRN.IBasicScan scanCommand;

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="inputScan"></param>
        public BasicScnLearnModeConverter(BasicScn inputScan, PCDLRN.Command command)
        {
            scanFeature = inputScan;
            // For any other command type the handle stays null, so modeToPcdmis later returns
            // without writing.
            if (command.Type == PCDLRN.OBTYPE.BASIC_SCAN_OBJECT) {
                scanCommand = command.BasicScanCommand;
            }
        }

        /// <summary>
        /// Sets OperationMode directly from the learn mode instead of going through a toggle index.
        /// </summary>
        public void modeToPcdmis() {
            if (scanCommand == null) return;
            // A learn mode outside these four cases leaves OperationMode unchanged.
            switch(scanFeature.BasicScnLearnMode) {
                case BasicScnLearnModeEnum.DEFINED:
                    scanCommand.OperationMode = PCDLRN.BSCANOPMODE_ENUM.BSCANOPMODE_DEFINEPATHFROMHITS;
                    break;
                case BasicScnLearnModeEnum.FEATURE:
                    scanCommand.OperationMode = PCDLRN.BSCANOPMODE_ENUM.BSCANOPMODE_HIGHSPEEDFEATUREBASED;
                    break;
                case BasicScnLearnModeEnum.NORMAL:
                    scanCommand.OperationMode = PCDLRN.BSCANOPMODE_ENUM.BSCANOPMODE_NORMALEXECUTION;
                    break;
                case BasicScnLearnModeEnum.RELEARN:
                    scanCommand.OperationMode = PCDLRN.BSCANOPMODE_ENUM.BSCANOPMODE_REGULARLEARN;
                    break;
            }
        }

        /// <summary>
        /// Convert a toggle index to a BasicScnLearnMode.
        /// </summary>
        /// <param name="toggleIndex"></param>
        /// <returns></returns>
        public BasicScnLearnModeEnum fromPcdmisIndex(int toggleIndex)
        {
            // NORMAL is the result for any index not in the method type's list.
            BasicScnLearnModeEnum ret = BasicScnLearnModeEnum.NORMAL;

            switch (scanFeature.BasicScnMethodType)
            {
                case BasicScnMethodTypeEnum.Axis:
                case BasicScnMethodTypeEnum.Circle:
                case BasicScnMethodTypeEnum.Cylinder:
                    if (toggleIndex == 1)
                        ret = BasicScnLearnModeEnum.NORMAL;
                    else if (toggleIndex == 2)
                        ret = BasicScnLearnModeEnum.FEATURE;
                    break;


                // Center uses RELEARN for index 2, where Axis, Circle and Cylinder use FEATURE.
                case BasicScnMethodTypeEnum.Center:
                    if (toggleIndex == 1)
                        ret = BasicScnLearnModeEnum.NORMAL;
                    else if (toggleIndex == 2)
                        ret = BasicScnLearnModeEnum.RELEARN;
                    break;

                // DEFINED is 1 and NORMAL is 2, so index 3 falls back to NORMAL.
                case BasicScnMethodTypeEnum.Perimeter:
                case BasicScnMethodTypeEnum.Freeform:
                    if (toggleIndex == 1)
                        ret = BasicScnLearnModeEnum.DEFINED;
                    else if (toggleIndex == 2)
                        ret = BasicScnLearnModeEnum.NORMAL;
                    break;

                case BasicScnMethodTypeEnum.Line:
                    if (toggleIndex == 1)
                        ret = BasicScnLearnModeEnum.DEFINED;
                    else if (toggleIndex == 2)
                        ret = BasicScnLearnModeEnum.NORMAL;
                    else if (toggleIndex == 3)
                        ret = BasicScnLearnModeEnum.RELEARN;
                    break;

                // Rotary swaps 2 and 3 compared with Line: index 2 is RELEARN and index 3 is
                // NORMAL.
                case BasicScnMethodTypeEnum.Rotary:
                    if (toggleIndex == 1)
                        ret = BasicScnLearnModeEnum.DEFINED;
                    else if (toggleIndex == 2)
                        ret = BasicScnLearnModeEnum.RELEARN;
                    else if (toggleIndex == 3)
                        ret = BasicScnLearnModeEnum.NORMAL;
                    break;

                case BasicScnMethodTypeEnum.UV:
                    // Every UV index reads back as NORMAL.
                    ret = BasicScnLearnModeEnum.NORMAL;
                    break;


                default:
                    // Grid and any other unlisted method type cast the index straight to the enum
                    // with no range check.
                    ret = (BasicScnLearnModeEnum)toggleIndex;
                    break;
            }
            return ret;
        }
    }
}
