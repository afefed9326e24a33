/*
 * Creates the host's COM automation object from its ProgID, turning any creation failure into
 * PcdmisNotConnectedException.
 */
using CalFileCreator.Exceptions;
using PCDLRN;
using System;

namespace CalFileCreator.Services
{
    public static class PcdmisApplicationService
    {
        public static Application ConnectToPcdmis()
        {
            try
            {
                Type oManual = Type.GetTypeFromProgID("PCDLRN.Application");
                object applicationObject = Activator.CreateInstance(oManual);
                // The as cast returns null, without throwing, if the object lacks the Application
                // interface.
                return applicationObject as Application;
            }
            catch (Exception)
            {
                throw new PcdmisNotConnectedException();
            }
        }
    }
}
