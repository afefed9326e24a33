namespace SizeCommandViewControl.ViewModels
{
	/// <summary>
	/// Used as the parameter, Empty makes the visibility converter show for either Plus or Minus.
	/// </summary>
	public enum SignType
	{
		Empty,
		Plus,
		Minus
	}

}
