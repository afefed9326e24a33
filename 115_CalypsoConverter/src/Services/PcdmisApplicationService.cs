/*
 * Creates the PC-DMIS automation object through its COM ProgID and returns it, logging whether the
 * connection succeeded or failed.
 */
using CalypsoConverter.Exceptions;
using PCDLRN;
using System;

namespace CalypsoConverter.Services
{
    public static partial class PcdmisApplicationService
    {
        public static PCDLRN.Application ConnectToPcdmis()
        {
            PCDLRN.Application pcdmisApplication;

            try
            {
                pcdmisApplication = Activator.CreateInstance(Type.GetTypeFromProgID("PCDLRN.Application")) as PCDLRN.Application;
                CalypsoConverterImportPlanService.Logger.WriteLog("Succeed to connect to via Automation", LogType.Info);
            }
            catch (Exception)
            {
                // Any failure here is logged and replaced by PcdmisNotConnectedException, so
                // callers handle one exception type but lose the original error details.
                CalypsoConverterImportPlanService.Logger.WriteLog("Failed to connect to PC-DMIS via Automation", LogType.Error);
                throw new PcdmisNotConnectedException();
            }

            return pcdmisApplication;
        }
    }
}
