/*
 * Best-fit alignment record holding the keyed inputs it uses, a reference target group, the fit
 * result and the per-axis fitting behaviour, with validity and inputs exposed through IMeasurable.
 */
using System;
using System.Collections.Generic;
using BlueFire.Core.Data.Features.Behaviours;
using BlueFire.Core.Data.Fitting;
using BlueFire.Core.Data.Interfaces;
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Core.Data.Alignments
{
    [Serializable]
    public class BestFitAlignment : Alignment, IMeasurable
    {
        public List<BfKey> Inputs { get; set; } = new List<BfKey>();
        public BfKey ReferenceTargetGroup { get; set; }

        /// <summary>
        /// Nullable, so there is a third, unset state besides true and false.
        /// </summary>
        public bool? IsValid { get; set; }
        
        public FitResult FitResult { get; set; }
        public BestFitBehaviour Behaviour { get; set; }
    }
}
