/*
 * Declares the abstract contract for alignment actions: read from and write to a PCDLRN command,
 * add a new command to a part program, clone itself, and compare with another object.
 */
using System;
using System.Xml.Serialization;
using PCDLRN;
using ExecutionTimeCalibrationTool.Models.Interfaces;

namespace ExecutionTimeCalibrationTool.Models
{
    public abstract class AlignAction : IPCDCommandConvertable, IPCDCommandCreatable, ICloneable, IComparable
    {
        public abstract bool fromPcdmisCommand(Command cmd);

        public abstract bool toPcdmisCommand(ref Command cmd);

        public abstract Command CreateCommand(PartProgram partProgram);

        public abstract object Clone();

        public abstract int CompareTo(object obj);
    }
}
