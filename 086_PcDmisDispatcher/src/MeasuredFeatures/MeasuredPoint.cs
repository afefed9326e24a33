/*
 * Handles a measured point command and its hits. Reading accepts only PCDLRN_OB_POINT and loads
 * Hits after the base succeeds; writing fills the base fields first and then the hits.
 * CreateCommand adds a point command followed by a hit command and fills the point. Cloning goes
 * through the copy constructor, which clones Hits.
 */
using PcDmisDispatcher.Features;
using System.Collections.Generic;
using PcDmisDispatcher.Enum;

namespace PcDmisDispatcher.MeasuredFeatures
{
    public class MeasuredPoint : MeasuredFeature
    {
        private BasicHits hits;

        public BasicHits Hits
        {
            get { return hits; }
            set { hits = value; }
        }

        /// <summary>
        /// A new single-entry list is built on every access.
        /// </summary>
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<PCDLRN.OBTYPE>
                {
                    PCDLRN.OBTYPE.PCDLRN_OB_POINT
                };
            }
        }

        public MeasuredPoint() : base()
        {
            Hits = new BasicHits();
        }

        public MeasuredPoint(PCDLRN.Command cmd) : base()
        {
            // Hits must exist before FromPcdmisCommand runs, because that method fills them. The
            // read result is discarded, so a command of another type leaves a point with default
            // values.
            hits = new BasicHits();
            FromPcdmisCommand(cmd);
        }

        public MeasuredPoint(MeasuredPoint input) : base(input)
        {
            // Hits are cloned rather than shared, so changing the copy's hits leaves the source
            // unchanged.
            Hits = input.Hits.Clone() as BasicHits;
        }

        public override bool FromPcdmisCommand(PCDLRN.Command cmd)
        {
            if ((int)cmd.Type != (int)PCDLRN.OBTYPE.PCDLRN_OB_POINT)
            {
                return false;
            }
            if (base.FromPcdmisCommand(cmd))
            {
                Hits.FromPcdmisCommand(cmd);
                return true;
            }

            return false;
        }

        public override bool ToPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (base.ToPcdmisCommand(ref cmd))
            {
                // The result of writing the hits is ignored; the return value reflects the base
                // write only.
                Hits.ToPcdmisCommand(ref cmd);
                return true;
            }
            return false;
        }


        #region Command Methods


        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            // add only if enabled, but the feature is not
            if (Disabled && AddOnlyIfEnabled)
            {
                return null;
            }

            PartProgram = partProgram;
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.PCDLRN_OB_POINT, true);

            if (cmd != null)
            {
                // A hit command is added right after the point. The returned hit command is not
                // kept.
                partProgram.Commands.Add(PCDLRN.OBTYPE.PCDLRN_OB_HIT, true);
                // The write result is ignored, so cmd is returned even if filling it failed.
                this.ToPcdmisCommand(ref cmd);
            }

            return cmd;
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram _partProgram, Dictionary<string, PCDLRN.Command> _pcDmisToCruiserIdsMap)
        {
            PcDmisToCruiserIdsMap = _pcDmisToCruiserIdsMap;
            return CreateCommand(_partProgram);
        }


        public override int CompareTo(object obj)
        {
            // Only 0 or -1 is returned. 0 means both the base comparison and the hits comparison
            // gave 0, so this works as an equality test rather than an ordering.
            if (!(obj is MeasuredPoint))
            {
                return -1;
            }

            MeasuredPoint otherPoint = obj as MeasuredPoint;
            if (base.CompareTo(obj) != 0 || Hits.CompareTo(otherPoint.Hits) != 0)
            {
                return -1;
            }

            return 0;
        }

        public override object Clone()
        {
            // Goes through the copy constructor, so Hits are cloned too.
            return new MeasuredPoint(this);
        }
        #endregion
    }
}
