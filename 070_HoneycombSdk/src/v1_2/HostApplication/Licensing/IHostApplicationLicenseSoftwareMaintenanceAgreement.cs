/*
 * Extends a host application license with the read-only expiration date of its software
 * maintenance agreement.
 */
#region using
using System;
#endregion

namespace Honeycomb.Sdk.v1_2.HostApplication.Licensing
{
    public interface IHostApplicationLicenseSoftwareMaintenanceAgreement : IHostApplicationLicense
    {
        DateTime HostApplicationLicenseSoftwareMaintenanceAgreementExpirationDate { get; }
    }
}
