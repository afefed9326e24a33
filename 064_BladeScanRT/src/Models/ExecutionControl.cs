/*
 * Holds three clearance settings for execution as view-model properties, read and written through
 * the base class's Get and Set by property name.
 */
namespace BladeScanRT.Models
{
    using Cannoli.v4_0.Base;
    using Cannoli.Interfaces.ViewModels;

    public class ExecutionControl : NotifyPropertyViewModel
    {
        /// <summary>
        /// The name string passed to Get and Set identifies the stored value, so each getter and
        /// its setter must use the same name.
        /// </summary>
        public int ClearanceMove
        {
            get { return Get<int>("ClearanceMove"); }
            set { Set(value, "ClearanceMove"); }
        }
        public double ClearanceMoveHeight
        {
            get { return Get<double>("ClearanceMoveHeight"); }
            set { Set(value, "ClearanceMoveHeight"); }
        }
        public double ClearanceDistance
        {
            get { return Get<double>("ClearanceDistance"); }
            set { Set(value, "ClearanceDistance"); }
        }

        public ExecutionControl()
        {
            this.ClearanceMove = 1;
            this.ClearanceMoveHeight = 10.0;
            this.ClearanceDistance = 20.0;
        }
    }
}
