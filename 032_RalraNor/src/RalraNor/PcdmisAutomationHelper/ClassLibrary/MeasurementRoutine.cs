using PCDLRN;
using System;
using System.IO;
using System.Linq;
namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Measurement routine class.
    /// </summary>
    public class MeasurementRoutine
    {
        #region properties
        /// <summary>
        /// Property to return the part program name within the current part program.
        /// </summary>
        public string Name
        {
            get { return name; }
        }

        /// <summary>
        /// Property to return the unit (MM or INCH).
        /// </summary>
        public UnitTypeEnum Unit
        {
            get { return unit; }
        }


        /// <summary>
        /// Property to get or set the part name.
        /// </summary>
        public string PartName
        {
            get { return partName; }
            set { partName = value; }
        }

        /// <summary>
        /// Property to get or set the revision number.
        /// </summary>
        public string RevisionNumber
        {
            get { return revisionNumber; }
            set { revisionNumber = value; }
        }

        /// <summary>
        /// Property to get or set the serial number.
        /// </summary>
        public string SerialNumber
        {
            get { return serialNumber; }
            set { serialNumber = value; }
        }


        /// <summary>
        /// Property to retrive/set the element collection.
        /// </summary>
        public ElementCollection Elements
        {
            get
            {
                return elements;
            }
            set
            {
                elements = value;
            }
        }
        #endregion

        #region private properties
        private string name = string.Empty;
        /// <summary>
        /// Matches what initialize sets. The enum values are assumed to line up with the casts
        /// below (MM is 1, any other unit is 0).
        /// </summary>
        private UnitTypeEnum unit = UnitTypeEnum.MM;
        private string partName = string.Empty;
        private string revisionNumber = string.Empty;
        private string serialNumber = string.Empty;
        private ElementCollection elements;
        #endregion

        #region constructor
        /// <summary>
        /// Default constructor.
        /// </summary>
        public MeasurementRoutine()
        {
            // Sets every field, including a fresh empty ElementCollection, so Elements is never
            // null after construction.
            initialize();
        }


        /// <summary>
        /// Constructor: create a measurement routine from a PCDMIS part program.
        /// </summary>
        /// <param name="prg">A valid PCDMIS part program already opened.</param>
        public MeasurementRoutine(PartProgram prg)
        {
            initialize();
            fromPcdmis(prg);
        }

        /// <summary>
        /// Constructor: create a measurement routine from an existing measurement routine.
        /// </summary>
        /// <param name="measurementRoutine">An existing and valid measurement routine.</param>
        public MeasurementRoutine(MeasurementRoutine measurementRoutine)
        {
            this.name = measurementRoutine.Name;
            this.unit = measurementRoutine.Unit;
            this.partName = measurementRoutine.PartName;
            this.revisionNumber = measurementRoutine.RevisionNumber;
            this.serialNumber = measurementRoutine.SerialNumber;
            // Deep copy, so changes to the new routine's elements do not touch the source routine.
            this.elements = (ElementCollection)measurementRoutine.Elements.Clone();
        }
        #endregion

        #region private functions
        //initialize the internal data
        private void initialize()
        {
            name = string.Empty;
            unit = UnitTypeEnum.MM;
            partName = string.Empty;
            revisionNumber = string.Empty;
            serialNumber = string.Empty;
            elements = new ElementCollection();
        }
        #endregion

        #region create/read/write measurement routine
        /// <summary>
        /// Function to create an empty part program. The part program will contain at least
        /// a Startup command (by default) and some others commands as described in the following parameters.
        /// </summary>
        /// <param name="pcdApp">A valid PCDMIS application already initialized.</param>
        /// <param name="fileName">The file name that you want to create.</param>
        /// <param name="unit">The unit of measure that you want to be associated to the measurement routine.</param>
        /// <param name="machineName">Machine name (as available in the PC-DMIS machine list).</param>
        /// <param name="probeFile">Probe file (as available in the PC-DMIS probe list).</param>
        /// <returns>A valid PCDMIS part program.</returns>
        public PartProgram createPartProgram(PCDLRN.Application pcdApp,
                string fileName,
                UnitTypeEnum unit,
                string machineName,
                string probeFile)
        {
            // if a file already exists, the file should be deleted (PC-DMIS behavior).
            // if the name doesn't exists, nothing will be done
            if (File.Exists(fileName)) File.Delete(fileName);
            // use the PC-DMIS api to create the new part program
            PartProgram prg = pcdApp.PartPrograms.Add(fileName, (UNITTYPE)((unit == UnitTypeEnum.MM) ? 1 : 0), machineName, probeFile);

            // PartPrograms.Add can return null, for example when the machine or probe name is not
            // found. In that case this object is left unchanged and null is returned.
            if (prg != null)
            {
                // use the MR class to store all the data from the new part program
                this.name = prg.Name;
                // Any unit other than MM is mapped to enum value 0. Only MM is checked; no other
                // unit is told apart.
                this.unit = (UnitTypeEnum)((prg.Units == UNITTYPE.MM) ? 1 : 0);
                // These values are read back from prg and then written to it again by toPcdmis. In
                // effect the part program's header values win over the ones stored in this object.
                this.partName = prg.PartName;
                this.revisionNumber = prg.RevisionNumber;
                this.serialNumber = prg.SerialNumber;
                // create all the elements from the collection of elements stored within the MR class.
                toPcdmis(prg);
            }
            return prg;
        }

        /// <summary>
        /// Function to read a part program and to create a collection of elements (measurement routine).
        /// </summary>
        /// <param name="prg">A PC-DMIS valid part program.</param>
        /// <returns>True if it succeds.</returns>
        public bool readPartProgram(PCDLRN.PartProgram prg)
        {
            // If reading fails partway, elements keeps only the commands read so far. The result
            // is false, but nothing is rolled back.
            return fromPcdmis(prg);
        }

        #endregion

        #region search functions
        /// <summary>
        /// Function to obtain a collection of elements filtering on a specified ID.
        /// </summary>
        /// <param name="id">The ID to use as filter.</param>
        /// <returns>A collection of element objects that match the ID required.</returns>
        public ElementCollection filterByElementID(string id)
        {
            // No match gives an empty collection, not null.
            return elements.filterByID(id);
        }

        /// <summary>
        /// Function to obtain a collection of elements filtering on a specified type
        /// </summary>
        /// <param name="type">The Type to use as filter</param>
        /// <returns>A collection of element objects that match the Type required.</returns>
        public ElementCollection filterByType(Type type)
        {
            return elements.filterByType(type);
        }


        /// <summary>
        /// Function to obtain a unique element filtering on a specified unique ID.
        /// </summary>
        /// <param name="uid">The unique ID to use as filter.</param>
        /// <returns>An element object that matches the unique ID required.</returns>
        public Element filterByUniqueID(string uid)
        {
            // Throws InvalidOperationException when no element has this UID.
            return elements.filterByUniqueID(uid);
        }
        #endregion

        #region private functions
        /// <summary>
        /// Function to fill the measurement routine class starting from a PC-DMIS part program already opened.
        /// </summary>
        /// <param name="prg">A valid PC-DMIS part program already opened.</param>
        /// <returns>True if it succeds.</returns>
        private bool fromPcdmis(PartProgram prg)
        {
            try
            {
                this.name = prg.Name;
                this.unit = (UnitTypeEnum)((prg.Units == UNITTYPE.MM) ? 1 : 0);
                this.partName = prg.PartName;
                this.revisionNumber = prg.RevisionNumber;
                this.serialNumber = prg.SerialNumber;
                //After initializing base information from prg to this, first clear elements from the internal list.
                elements.Clear();
                //loop through all the commands present in the PC-DMIS part program
                for (int i = 1; i <= prg.Commands.Count; i++)
                {
                    // The PC-DMIS command collection starts at 1, so the loop runs from 1 to
                    // Count, both included.
                    Command cmd = prg.Commands.Item(i);

                    //pay attention here: There are commands with same OBTYPE but with a different ENUM_FIELD_TYPES pattern.
                    //So for example 2 IF commands could have the same OBTYPE but a different ENUM_FIELD_TYPE (check for example
                    //the difference between a double range and a double tolerance).
                    //Even if by a logic point of view the 2 IF commands are the same (my software has one single double IF
                    //command and it resolves internally the meaning accordingly with the ENUM_FIELD_TYPES provided).
                    Element ele = ElementFactory.getInstance().createElement(cmd.Type);
                    // Commands with no matching Element class are skipped, so the element list can
                    // be shorter than the program's command list.
                    if (ele != null)
                    {
                        // The result of fromPcdmisCommand is ignored, so an element can be added
                        // even when it read only part of the command.
                        ele.fromPcdmisCommand(cmd);
                        elements.Add(ele);
                    }
                }
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Function to create a list of PC-DMIS commands starting from the measurement routine class.
        /// </summary>
        /// <param name="prg">The PC-DMIS part program where the commands should be created (already existing).</param>
        /// <returns>True if it succeds.</returns>
        private bool toPcdmis(PartProgram prg)
        {
            try
            {
                // pass to the part progam the current values
                prg.PartName = this.partName;
                prg.RevisionNumber = this.RevisionNumber;
                prg.SerialNumber = this.SerialNumber;

                // loop through all the elements within the measurement routine class
                for (int i = 0; i < elements.Count; i++)
                {
                    //use the function CreateCommand to instantiate inside the part program the PC-DMIS commands
                    elements[i].CreateCommand(prg);
                }
            }
            catch (Exception)
            {

                // A failure in the middle leaves the commands already created in the part program.
                return false;
            }
            return true;
        }
        #endregion

        #region check measurement routine class

        /// <summary>
        /// Returns 0 only when both routines have the same number of elements and they match pair
        /// by pair in the same order. Name, unit and header fields are not compared. Anything else,
        /// including a different type, returns -1, never +1.
        /// </summary>
        public int compareTo(object obj, bool compareUid=false)
        {
            if (obj is MeasurementRoutine)
            {
                MeasurementRoutine input = obj as MeasurementRoutine;
                if (Elements.Count != input.Elements.Count) return -1;
                for (int i = 0; i < Elements.Count; i++)
                {
                    // UIDs are compared only on request and ignore case. Copies made by cloning
                    // may carry other UIDs, depending on Element.
                    if (compareUid && string.Compare(Elements[i].UID, input.Elements[i].UID, true) != 0)
                            return -1;
                    if (Elements[i].CompareTo(input.Elements[i]) != 0) return -1;
                }
                return 0;
            }
            return -1;
        }
        #endregion
    }
}
