/*
 * Holds the visual state of a metrology item (transform, color, visibility, transparency) and
 * keeps it in step with a VisualItem message in both directions. The internal constructor copies
 * that state from an incoming VisualItem, and Map writes it back onto an outgoing one after the
 * base class maps its own fields. The public setters store the value and publish a change event
 * through _publisher, but only when IsInitialize is true. OnPropertyChanged handles changes
 * arriving from the other side: it updates the field directly without publishing, raises
 * FirePropertyChanged, and passes any other name to the base class.
 */
using System;
using LanreFen.A2M.API.Interfaces;
using LanreFen.BlueFire.Core.Attributes;
using BlueFire.Communication.Channel.Interfaces;
using BlueFire.Communication.Messaging;
using BlueFire.Communication.Messaging.Data;
using BlueFire.Communication.Messaging.Services.Metrology;
using BlueFire.Core.Data;
using BlueFire.Core.Data.Primitives;
using LanreFen.BlueFire.Core.Math;
using BFColor = LanreFen.BlueFire.Core.Data.Color;
using Color = LanreFen.BlueFire.Core.Data.Color;
using CADPrimitive = BlueFire.Core.Data.Primitives.CadPrimitive;
using Circle = BlueFire.Core.Data.Primitives.Circle;
using Cylinder = BlueFire.Core.Data.Primitives.Cylinder;
using EdgePoint = BlueFire.Core.Data.Primitives.EdgePoint;
using Ellipse = BlueFire.Core.Data.Primitives.Ellipse;
using Garrolor = BlueFire.Core.Data.Primitives.Garrolor;
using Line = BlueFire.Core.Data.Primitives.Line;
using Plane = BlueFire.Core.Data.Primitives.Plane;
using PolyLine = BlueFire.Core.Data.Primitives.PolyLine;
using PolySurface = BlueFire.Core.Data.Primitives.PolySurface;

namespace LanreFen.A2M.API.Model
{
    /// <summary>
    /// Defines the <see cref="MetrologyVisualItem" />.
    /// </summary>
    public abstract class MetrologyVisualItem : MetrologyItem
    {
        /// <summary>
        /// Item's color.
        /// </summary>
        private BFColor _color;

        /// <summary>
        /// Item's transparency.
        /// </summary>
        private bool _isTransparent;

        /// <summary>
        /// Item's transform.
        /// </summary>
        private Transform _transform = Transform.Identity;

        /// <summary>
        /// Item's visibility.
        /// </summary>
        private bool _isVisible = true;

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyVisualItem"/> class.
        /// </summary>
        /// <param name="id">The id<see cref="Guid"/>.</param>
        protected MetrologyVisualItem(Guid id) : base(id)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyVisualItem"/> class.
        /// </summary>
        protected MetrologyVisualItem()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyVisualItem"/> class.
        /// </summary>
        /// <param name="item">The item<see cref="Item"/>.</param>
        /// <param name="converter">The converter<see cref="IMetrologyConverter"/>.</param>
        /// <param name="publisher">The publisher<see cref="IPublisher"/>.</param>
        internal MetrologyVisualItem(Item item, IMetrologyConverter converter, IPublisher publisher) : base(item, converter, publisher)
        {
            // If the item is not a VisualItem, the field defaults stay: an identity transform,
            // visible, not transparent and a null color.
            if (item is VisualItem visual)
            {
                // A null Transform or Color on the message leaves the field null, which replaces
                // the identity default.
                _transform = visual.Transform?.Clone();
                _color = visual.Color?.Clone();
                _isVisible = visual.IsVisible;
                _isTransparent = visual.IsTransparent;
            }
        }

        /// <summary>
        /// Gets or sets the Transform.
        /// </summary>
        public Transform Transform
        {
            get => _transform;
            set
            {
                _transform = value;

                // Before initialization a set only stores the value, so no events go out while the
                // item is being built. After that, every set publishes, even when the value has
                // not changed.
                if (IsInitialize)
                {
                    // Transform changes travel as their own TransformChangedEvent, not as a
                    // PropertyChangedEvent.
                    _publisher.Publish(new TransformChangedEvent(Id, value));
                }
            }
        }

        /// <summary>
        /// Gets or sets the Color.
        /// </summary>
        public BFColor Color
        {
            get => _color;
            set
            {
                // The old color is kept so the event carries both the old and the new value. The
                // other properties send only the new value.
                var previousColor = _color;
                _color = value;

                if (IsInitialize)
                {
                    _publisher.Publish(new PropertyChangedEvent(Id, "Color", previousColor, value, true));
                }
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether IsVisible.
        /// </summary>
        public bool IsVisible
        {
            get => _isVisible;
            set
            {
                _isVisible = value;

                if (IsInitialize)
                {
                    _publisher.Publish(new PropertyChangedEvent(Id, "IsVisible", value));
                }
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether IsTransparent.
        /// </summary>
        public bool IsTransparent
        {
            get => _isTransparent;
            set
            {
                _isTransparent = value;

                if (IsInitialize)
                {
                    _publisher.Publish(new PropertyChangedEvent(Id, "IsTransparent", value));
                }
            }
        }

        /// <inheritdoc />
        internal override void Map(Item item)
        {
            // The base fields are mapped first, and the visual fields are then written onto the
            // same target.
            base.Map(item);

            if (item is VisualItem visual)
            {
                // These are plain reference assignments, so the outgoing item and this one share
                // the same Transform and Color objects.
                visual.Transform = Transform;
                visual.Color = Color;
                visual.IsTransparent = IsTransparent;
                visual.IsVisible = IsVisible;
                // PhysicalParent is set to null when the item has no parent.
                visual.PhysicalParent = Parent?.Id;
            }
        }

        /// <inheritdoc />
        internal override void OnPropertyChanged(string propertyName, object value)
        {
            // Incoming changes write the fields directly rather than going through the setters, so
            // they are not published back to the sender. Names are compared case-sensitively, and
            // a null propertyName throws here.
            if (propertyName.Equals("Color"))
            {
                // The as cast gives a null color, rather than throwing, when the value is not a
                // Color.
                _color = value as Color;
                FirePropertyChanged(propertyName, value);
            }
            else if (propertyName.Equals("IsVisible"))
            {
                // The unboxing cast throws if the value is null or not a bool.
                _isVisible = (bool) value;
                FirePropertyChanged(propertyName, value);
            }
            else if (propertyName.Equals("IsTransparent"))
            {
                _isTransparent = (bool) value;
                FirePropertyChanged(propertyName, value);
            }
            else if (propertyName.Equals("Transform"))
            {
                // As with Color, a value of any other type becomes a null transform.
                _transform = value as Transform;
                FirePropertyChanged(propertyName, value);
            }
            else
            {
                // Any name not matched above is handled by the base class.
                base.OnPropertyChanged(propertyName, value);
            }
        }
    }
}
