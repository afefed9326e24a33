/*
 * Implements the command conversion interface for scan strategies, but FromPcdmisCommand and
 * ToPcdmisCommand both throw NotSupportedException on every call.
 */
using System;
using PCDLRN;
using PcDmisDispatcher.Interfaces;
using PcDmisDispatcher.Enum;

namespace PcDmisDispatcher.Features.Strategies
{
    public class ScanStrategy : IPCDCommandConvertable
    {
        #region IPCDCommandConvertable realization
        public bool FromPcdmisCommand(Command cmd)
        {
            throw new NotSupportedException();

        }


        public bool ToPcdmisCommand(ref Command cmd)
        {
            throw new NotSupportedException();
        }

        #endregion
    }
}
