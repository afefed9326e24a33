namespace Core
{
	/// <summary>
	/// Description of MediatorMessages.
	/// </summary>
	public enum MediatorMessages
	{
		/// <summary>
		/// This is the only message defined.
		/// </summary>
		TestMessage,
	}

}
