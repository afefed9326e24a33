namespace Adapter.Service.NewTemplate.Interfaces
{
    using Honeycomb.Sdk.v1_1.ExecutionOptions;
    using Honeycomb.Sdk.v1_2.Adapter.Service.Nodes;

    /// <summary>
    ///     The Geometry Templates node.
    /// </summary>
    public interface ITemplateNode : ICard
    {
        /// <summary>
        ///     Gets or sets the template dir.
        /// </summary>
        string TemplateDir { get; set; }

        /// <summary>
        ///     Gets or sets the part name.
        /// </summary>
        string PartName { get; set; }

        /// <summary>
        ///     Gets or sets the location.
        /// </summary>
        string Location { get; set; }

        /// <summary>
        ///     Gets or sets the serial number.
        /// </summary>
        string SerialNumber { get; set; }

        /// <summary>
        ///     Gets or sets the revision number.
        /// </summary>
        string RevisionNumber { get; set; }

        /// <summary>
        ///     Gets or sets the measure unit.
        /// </summary>
        MeasureUnitType MeasureUnit { get; set; }

        /// <summary>
        ///     Restores the default directory.
        /// </summary>
        void RestoreDefaultLocation();
    }
}
