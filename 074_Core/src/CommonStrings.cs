namespace Core
{
	public static class CommonStrings
	{
			// don't use this if you can avoid it
		public const string factoryDefaultsGroupName = "Factory Defaults";
			public const string groupFilenameExtension = ".MSExml";
	}
}
