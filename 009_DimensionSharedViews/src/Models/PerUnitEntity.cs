/*
 * Row model for a per-unit tolerance entry. Width, length and tolerance are held as strings, and
 * there is an optional shape and an I, J, K triple, each with its own Has flag. A tolerance zone,
 * a margin and a border are used for row layout. Values are kept through the base class Get and
 * Set.
 */
namespace DimensionSharedViews.Models
{
    using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
    using PCDLRN;
    using System.Collections.Generic;
    using System.Windows;

    public class PerUnitEntity : NotifyPropertyViewModel, MarginRow
    {
        /// <summary>
        /// Choices offered for Shape. Each instance gets a fresh list, so editing one entity's list
        /// leaves the others alone. Shape itself is not set here and holds the enum's default
        /// value.
        /// </summary>
        public List<PerunitShapeType> Shapes { get; set; } = new List<PerunitShapeType>() { PerunitShapeType.Square, PerunitShapeType.None };

        public PerUnitEntity() 
        {
            // A row starts with no margin, a uniform border of 2 on every side, and its own zone.
            Margin = new Thickness(0);
            BorderThickness = new Thickness(2);
            Zone = new FeatCtrlFrameToleranceZone();
        }

        public FeatCtrlFrameToleranceZone Zone
        {
            get => Get<FeatCtrlFrameToleranceZone>();
            set => Set(value);
        }

        /// <summary>
        /// Kept as text, so nothing is validated here and parsing is left to callers.
        /// </summary>
        public string Width
        {
            get => Get<string>();
            set => Set(value);
        }

        public string Length
        {
            get => Get<string>();
            set => Set(value);
        }

        public string Tolerance
        {
            get => Get<string>();
            set => Set(value);
        }

        public bool HasShape
        {
            get => Get<bool>();
            set => Set(value);
        }

        public PerunitShapeType Shape
        {
            get => Get<PerunitShapeType>();
            set => Set(value);
        }

        public Thickness Margin
        {
            get => Get<Thickness>();
            set => Set(value);
        }

        public Thickness BorderThickness
        {
            get => Get<Thickness>();
            set => Set(value);
        }
        /// <summary>
        /// I, J and K are stored apart from HasIJK, so setting or clearing that flag neither fills
        /// nor clears them.
        /// </summary>
        public string I
        {
            get => Get<string>();
            set => Set(value);
        }
        public string J
        {
            get => Get<string>();
            set => Set(value);
        }
        public string K
        {
            get => Get<string>();
            set => Set(value);
        }
        public bool HasIJK
        {
            get => Get<bool>();
            set => Set(value);
        }
    }
}
