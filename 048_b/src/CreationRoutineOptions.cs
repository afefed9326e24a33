/*
 * Gathers routine-creation settings from a list of option objects into private fields, then
 * exposes the unit and GDT standard as host-side values. The constructor first sets every field to
 * a default and then scans the options once. Each recognised option kind overwrites its own field,
 * so for any kind the last entry wins. UnitType and GDTStandard convert the stored values on every
 * get.
 */
using Honeycomb.Sdk.v1_1.ExecutionOptions;
using Honeycomb.Sdk.v1_2.HostApplication;
using System.Collections.Generic;


public class CreationRoutineOptions
{
    /// <summary>
    /// A null list leaves every default in place. A null element, or an option of an unrecognised
    /// type, fails every cast and is skipped. One option object that implements several of these
    /// interfaces sets each matching field.
    /// </summary>
    public CreationRoutineOptions(List<IRoutineCreateOption> i_RoutineCreateOption)
	{
		this.revisionNumber = "";
		this.serialNumber = "";
		this.machineName = "";
		this.newFileName = "";
		this.cadFileName = "";
		this.templateFileName = "";
		this.probeFileName = "";
		this.measureUnits = MeasureUnitType.INCH;
		this.gdtStandard = GDTStandardType.ASME;
		if (i_RoutineCreateOption != null)
		{
			foreach (IRoutineCreateOption irroutineCreateOption in i_RoutineCreateOption)
			{
				IRoutineCreateOptionRevisionNumber irroutineCreateOptionRevisionNumber = irroutineCreateOption as IRoutineCreateOptionRevisionNumber;
				if (irroutineCreateOptionRevisionNumber != null)
				{
					this.revisionNumber = irroutineCreateOptionRevisionNumber.RoutineCreateOptionRevisionNumber;
				}
				IRoutineCreateOptionSerialNumber irroutineCreateOptionSerialNumber = irroutineCreateOption as IRoutineCreateOptionSerialNumber;
				if (irroutineCreateOptionSerialNumber != null)
				{
					this.serialNumber = irroutineCreateOptionSerialNumber.RoutineCreateOptionSerialNumber;
				}
				// The last option of a kind wins: options UnitType MM followed by UnitType INCH
				// leave measureUnits as INCH, so UnitType returns PCDUNITS.INCH.
				IRoutineCreateOptionUnitType irroutineCreateOptionUnitType = irroutineCreateOption as IRoutineCreateOptionUnitType;
				if (irroutineCreateOptionUnitType != null)
				{
					this.measureUnits = irroutineCreateOptionUnitType.RoutineCreateOptionUnitType;
				}
				IRoutineCreateOptionGDTStandardType irroutineCreateOptionGDTStandardType = irroutineCreateOption as IRoutineCreateOptionGDTStandardType;
				if (irroutineCreateOptionGDTStandardType != null)
				{
					this.gdtStandard = irroutineCreateOptionGDTStandardType.RoutineCreateOptionGDTStandardType;
				}
			}
		}
	}

    public PCDUNITS UnitType
    {
        get
        {
            // MM maps to PCDUNITS.MM and every other unit maps to PCDUNITS.INCH, so any new
            // MeasureUnitType value also yields INCH.
            return (this.measureUnits == MeasureUnitType.MM) ? PCDUNITS.MM : PCDUNITS.INCH;
        }
    }

    public int GDTStandard
    {
        get
        {
            // ASME (Y14.5-2009) gives 1 and every other standard gives 0.
            return (this.gdtStandard == GDTStandardType.ASME) ? 1 : 0;
        }
    }


    private string revisionNumber;

    private string serialNumber;

    private string machineName;

    private string newFileName;

    private string cadFileName;

    private string templateFileName;

    private string probeFileName;

    private MeasureUnitType measureUnits;

    private GDTStandardType gdtStandard;
}
