/*
 * Base for program elements that convert to and from PCDMIS commands. Every conversion, creation,
 * cloning and comparison member throws NotSupportedException unless a subclass overrides it. ID
 * and UID are plain stored strings that subclasses may override.
 */
#region

using System;
using System.Collections.Generic;
using ExecutionTimeCalibrationTool.Models.Interfaces;
using PCDLRN;

#endregion

namespace ExecutionTimeCalibrationTool.Models
{
    public class Element : IPCDCommandConvertable, IPCDCommandCreatable, ICloneable, IComparable
    {
        #region Implementation of IPCDCommandConvertable

        /// <summary>
        /// The subclasses shown return false for a command of the wrong type instead of throwing.
        /// </summary>
        public virtual bool fromPcdmisCommand(Command cmd)
        {
            throw new NotSupportedException();
        }

        public virtual bool toPcdmisCommand(ref Command cmd)
        {
            throw new NotSupportedException();
        }

        #endregion

        #region Implementation of IPCDCommandCreatable

        public virtual Command CreateCommand(PartProgram partProgram)
        {
            throw new NotSupportedException();
        }

        #endregion

        #region Additions

        private string id;
        private string uid;

        /// <summary>
        ///     Equal to ItemNumber in PCDMIS
        /// </summary>
        public virtual string ID
        {
            get => id;
            set => id = value;
        }


        public virtual string UID
        {
            get => uid;
            set => uid = value;
        }

        /// <summary>
        /// Has no setter or initializer, so it is null unless a subclass overrides it.
        /// </summary>
        public virtual List<OBTYPE> SupportedCommandTypes { get; }

        #endregion

        #region Implementation of ICloneable

        public virtual Object Clone()
        {
            throw new NotSupportedException();
        }

        #endregion

        #region Implementation of IComparable

        public virtual int CompareTo(Object obj)
        {
            throw new NotSupportedException();
        }

        #endregion
    }
}
