using System;
using System.Collections.Generic;
using System.Linq;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Base element class to be used by all other pcdmis classes
    /// </summary>
    public class Element : IPCDCommandConvertable, IPCDCommandCreatable, ICloneable, IComparable 
    {
        /// <summary>
        /// Gets/sets the id
        /// </summary>
        public virtual string ID 
        { 
            // ID and UID are auto-properties that subclasses may override.
            get; 
            set; 
        }

        /// <summary>
        /// Gets/sets the unique id
        /// </summary>
        public virtual string UID
        {
            get;
            set;
        }

        /// <summary>
        /// Gets the supported pcdcmd types
        /// </summary>
        public virtual List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            // This is get-only with no setter, so in this base class it is always null. Subclasses
            // override it with their command types.
            get;
        }

        /// <summary>
        /// Creates a command and populates with data members
        /// </summary>
        /// <param name="partProgram">
        /// The pcdmis partprogram to add the new command to
        /// </param>
        /// <returns>
        /// A populated command
        /// </returns>
        public virtual PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            // Every operation in this base throws NotImplementedException, so each concrete
            // element must override the ones its callers use.
            throw new NotImplementedException();
        }

        /// <summary>
        /// Populates data members with data from PCDMIS command
        /// </summary>
        /// <param name="cmd">
        /// The PCDMIS command to pull data from
        /// </param>
        /// <returns>
        /// True if command contained useable data otherwise false
        /// </returns>
        public virtual bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// Populates PCDMIS command object with data members
        /// </summary>
        /// <param name="cmd">
        /// The PCDMIS command to update
        /// </param>
        /// <returns>
        /// True if command updated
        /// </returns>
        public virtual bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// Creates a object which is a copy of this object
        /// </summary>
        /// <returns>
        /// An object copy of this object
        /// </returns>
        public virtual object Clone()
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// Compares two objects
        /// </summary>
        /// <param name="obj">
        /// Object to compare to
        /// </param>
        /// <returns></returns>
        public virtual int CompareTo(object obj)
        {
            // Subclasses return 0 for equal and -1 otherwise, following this contract.
            throw new NotImplementedException();
        }
    }
}
