/*
 * Creates the COM object registered under the "PCDLRN.Application" ProgID and returns it as an
 * Application, or null when that object is not an Application.
 */
using PCDLRN;
using System;

namespace PcdmisAutomationHelper.Services
{
  public static class ApplicationService
  {
    public static Application ConnectToPcdmis() => Activator.CreateInstance(Type.GetTypeFromProgID("PCDLRN.Application")) as Application;
  }
}
