namespace SizeCommandViewControl.MvvmBase
{
	/// <summary>
	/// Enum with a Default option and a RecieveMissedNotifies option.
	/// </summary>
	public enum Options
	{
		Default,
		RecieveMissedNotifies
	}

}
