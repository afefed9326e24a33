namespace UserControls
{
    /// <summary>
    /// Centralized XML namespace definitions
    /// </summary>
    public static class XamlNamespaceConstants
    {
        /// <summary>
        /// Default XML namespace
        /// </summary>
        public const string GCSTNamespaceDefinitionUserControls = "http://schemas.example/GCST/UserControls";
    }
}
