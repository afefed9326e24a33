namespace SizeCommandViewControl.ViewModels
{
	/// <summary>
	/// Size symbols with explicit values 0 to 20; Invalid is -1, outside that range.
	/// </summary>
	public enum SizeSymbol
	{
		Invalid = -1,

		LP = 0,
		LS = 1,
		GG = 2,
		GX = 3,
		GN = 4,
		CC = 5,
		CA = 6,
		CV = 7,
		SX = 8,
		SN = 9,
		SA = 10,
		SM = 11,
		SD = 12,
		SR = 13,
		ACS = 14,
		SCS = 15,
		Length=16,
		E=17,
		CT=18,
		F=19,
		Between=20

	}
}
