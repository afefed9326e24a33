namespace RalraNor.PcdmisAutomationHelper.Interfaces
{
	/// <summary>
	/// Identifies shared portions of an object between the slim version, the predefined version, containde within a currently open part program's measurement routine, and the version that describes the collection of features and objects necessary to be created.
	/// </summary>
	public interface IScanPoint
    {
        /// <summary>
        /// Accessor and mutator to the type of hit for the given scan point
        /// </summary>
        ClassLibrary.ScanPointHitTypeEnum HitType { get; set; }
        
        /// <summary>
        /// point, vector point of the theoritical hit
        /// </summary>
        IVectorPoint TheoHit { get; set; }

		/// <summary>
		///  point, vector point of the measured hit
		/// </summary>
		IVectorPoint MeasHit { get; set; }

        /// <summary>
        /// parameter value at which the point was measured
        /// </summary>
        double TValue { get; set; }
    }
}
