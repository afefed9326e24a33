/*
 * Groups the transforms used to compensate a measurement setup, and converts implicitly to and
 * from the CompensationSetDTO form. Every transform starts as identity. Both conversions accept
 * null input. A missing part-holder id becomes Guid.Empty in the DTO, and Guid.Empty is read back
 * as no id.
 */
using System;
using LanreFen.BlueFire.Core.Math;
using LanreFen.HW.Common;

namespace LanreFen.BlueFire.Core.Data.Measurements
{
    // ReSharper disable once UnusedMember.Global
    public class CompensationSet
    {
        /// <summary>
        /// Returns a new instance on every access, so a caller can change it without affecting
        /// anyone else.
        /// </summary>
        public static CompensationSet Default => new CompensationSet();
        
        public Transform PartHolderCompensation { get; set; } = Transform.Identity;
        public Transform TrackerCompensation { get; set; } = Transform.Identity;
        public Transform CellTransform { get; set; } = Transform.Identity;
        public Transform PartHolderTransform { get; set; } = Transform.Identity;
        public Guid? PartHolderId { get; set; } = null;

        public override string ToString()
        {
            return $"PartHolderCompensation: {PartHolderCompensation}{Environment.NewLine}" +
                   $"TrackerCompensation: {TrackerCompensation}{Environment.NewLine}" +
                   $"CellTransform: {CellTransform}{Environment.NewLine}" +
                   $"PartHolderTransform: {PartHolderTransform}{Environment.NewLine}" +
                   $"{nameof(PartHolderId)}: {PartHolderId}{Environment.NewLine}";
        }

        public static implicit operator CompensationSet(CompensationSetDTO dto)
        {
            // A null DTO becomes a set of identity transforms instead of null, so the result of
            // this conversion is never null.
            if(dto == null)
            {
                return new CompensationSet();
            }
            return new CompensationSet
            {
                CellTransform = dto.CellTransform,
                PartHolderTransform = dto.PartHolderTransform,
                TrackerCompensation = dto.TrackerCompensation,
                PartHolderCompensation = dto.PartHolderCompensation,
                PartHolderId = dto.PartHolderId != null && dto.PartHolderId != Guid.Empty ? dto.PartHolderId : (Guid?)null
            };
        }
        public static implicit operator CompensationSetDTO(CompensationSet cs)
        {
            // A null set is converted as if it were a default one, so the DTO gets identity
            // transforms and Guid.Empty.
            cs = cs ?? new CompensationSet();
            return new CompensationSetDTO
            {
                CellTransform = cs.CellTransform,
                PartHolderTransform = cs.PartHolderTransform,
                TrackerCompensation = cs.TrackerCompensation,
                PartHolderCompensation = cs.PartHolderCompensation,
                PartHolderId = cs.PartHolderId ?? Guid.Empty
            };
        }
    }

    // ReSharper disable once UnusedType.Global
    public static class CompensationSetExtensions
    {
        /// <summary>
        /// Multiplies CellTransform, PartHolderCompensation and TrackerCompensation in that fixed
        /// order. PartHolderTransform and PartHolderId are not used.
        /// </summary>
        public static Transform CalculateResultingTransform(this CompensationSet compensationSet) =>
            compensationSet.CellTransform *
            compensationSet.PartHolderCompensation *
            compensationSet.TrackerCompensation;
    }
}
