using System;
using Cannoli.v5_0.Helpers;

namespace OptimizeWizard.Core
{
    /// <summary>
    /// Specific tip from a probe. eg A0B0 T1D15
    /// </summary>
    public class Tip : NotifyPropertyViewModel
    {
        /// <summary>
        /// Returns a reference to the parent Probe
        /// </summary>
        public Probe ParentProbe
        {
            get { return Get<Probe>(); }
            set { Set<Probe>(value); }
        }

        /// <summary>
        /// Name of the tip. eg A0B90
        /// </summary>
        public string Name
        {
            get { return Get<string>(); }
            set { Set<string>(value); }
        }

        /// <summary>
        /// Returns true if the tip is from default tips
        /// </summary>
        public bool IsNew
        {
            get { return Get<bool>(); }
            set { Set<bool>(value); }
        }

        /// <summary>
        /// Returns true if the tip should be calibrated (not if it actually is one). ex A0B90 T5D2 -> needs calibration
        /// </summary>
        public bool NeedsCalibration
        {
            get { return Get<bool>(); }
            set { Set<bool>(value); }
        }

        /// <summary>
        /// Last time this calibration was used
        /// </summary>
        public DateTime LastCalibrated
        {
            get { return Get<DateTime>(); }
            set { Set<DateTime>(value); }
        }

        /// <summary>
        /// Dimension of where the tip points (Apoints)
        /// </summary>
        public float A
        {
            get { return Get<float>(); }
            set { Set<float>(value); }
        }

        /// <summary>
        /// Dimension of where the tip points (Bpoints)
        /// </summary>
        public float B
        {
            get { return Get<float>(); }
            set { Set<float>(value); }
        }

        /// <summary>
        /// Dimension of where the tip points (Cpoints)
        /// </summary>
        public float C
        {
            get { return Get<float>(); }
            set { Set<float>(value); }
        }

        /// <summary>
        /// Aux id of the tip in case of null or duplicate names, forces original order
        /// </summary>
        public int PointId
        {
            get { return Get<int>(); }
            set { Set<int>(value); }
        }

        //Ctor
        public Tip()
        {
            Name = "Unnamed";
            A = 0;
            B = 0;
            C = 0;
            // Tips start with PointId 1 and equal names until the caller assigns their own values.
            PointId = 1;
            NeedsCalibration = true;
            IsNew = true;
            // A fixed placeholder date, so a new tip never holds DateTime.MinValue.
            LastCalibrated = new DateTime(2017, 2, 8); // default date to avoid uninitialized values
        }
    }
}
