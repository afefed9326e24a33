/*
 * Report dimension that ties one scene feature, by key, to a 2D screen location and dispatches
 * itself to the visitor's feature overload.
 */
using System;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Core.Data.Reporting.Dimensions
{
    [Serializable] public class FeatureDimension : Dimension
    {
        public BfKey Feature { get; set; }

        public Vector2D ScreenLocation { get; set; }

        /// <inheritdoc />
        public override TResult Accept<TResult>(IDimensionVisitor<TResult> visitor) => visitor.Visit(this);
    }
}
