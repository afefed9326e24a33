/*
 * Permission manager tied to a native measurement routine pointer; PrepareForDeletion clears that
 * pointer so the object no longer refers to the routine.
 */
using Garrolor.PCDMIS;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.Managers;
using CytaVik.Toolkit.Permission;

internal class PCDMISPermissionManager : BasePermissionManager
{
	public unsafe PCDMISPermissionManager(IMeasurementRoutine* i_PartProg)
	{
		this.m_pPartProgram = i_PartProg;
	}

	public unsafe void PrepareForDeletion()
	{
		this.m_pPartProgram = null;
	}

	private unsafe IMeasurementRoutine* m_pPartProgram;

	protected string m_VendorName;
}
