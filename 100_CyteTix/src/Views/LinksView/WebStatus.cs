namespace CyteTix.Views.LinksView
{
    public enum WebStatus
    {
        /// <summary>
        /// Indicates that the website is currently offline and fails to be resolved.
        /// </summary>
        Offline,
        /// <summary>
        /// Specifies that the web access to the website is available.
        /// </summary>
        Online,

        /// <summary>
        /// The site is reachable, but automatic access is not available.
        /// </summary>
        NoAutoAccess,

        /// <summary>
        /// The site is reachable, but manual access is not available.
        /// </summary>
        NoManualAccess
    }
}
