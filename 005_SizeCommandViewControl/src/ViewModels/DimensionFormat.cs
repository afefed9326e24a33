/*
 * Groups four enums: dimension info formats, inch or millimetre units, drawing standards, and
 * validation severities that the foreground colour converter maps to brushes.
 */
namespace SizeCommandViewControl.ViewModels
{
	public enum DimensionInfoFormatType
	{
		Auto,
		Measured,
		Nominal,
		Tolerances,
		Deviation,
		MaxMin,
		OutTol,
		Mean,
		StdDev,
		NumberOfPoints
	}
	public enum UnitType
	{
		INCH,
		MM
	}
	public enum StandardType
	{
		ISO,
		ASME,
		PCDMIS
	}
	public enum ValidationResultType
	{
		Info,
		Warning,
		Error
	}
}
