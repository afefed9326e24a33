/*
 * A strategy entry holding two names: ProbingPathName, which Feature stores in its strategyname
 * attribute, and DisplayProbingPathName, a separate string kept alongside it.
 */
using Cannoli.v5_0.Base.ViewModels.Dynamic;


namespace ConfigServerBridge.OptimizeSensorWindow
{
    public class Strategy : DynamicViewModelBase
    {
        public string DisplayProbingPathName
        {
            get
            {
                return this.Get<string>();
            }

            set
            {
                this.Set(value);
            }
        }

        public string ProbingPathName
        {
            get
            {
                return this.Get<string>();
            }

            set
            {
                this.Set(value);
            }
        }
    }
}
