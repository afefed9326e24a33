/*
 * Provides the abstract WPF base for plugin controls, which exposes each plugin to the host
 * through the plugin contract and user-service interfaces. When a control is built, it reads the
 * shared plugin table from Cfg and keeps only the rows whose third item matches the subclass's
 * PluginId. It turns each matching row into a named top-header entry. A subclass must supply
 * PluginId, and it may override sizing, positioning, image and service members. The composition
 * variant adds a collection of child plugins.
 */
using PluginContract;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Controls;
using System.Windows.Media;
using UserService;
using static PluginBase.Cfg;


namespace PluginBase {
    public abstract class PluginUserControl : UserControl, IPluginContract, IUserServiceObservers, IUserServiceProviders {
        public virtual string Args { get; set; } = "";

        public virtual Stretch ImgStretch { get; } = Stretch.Uniform;

      
        /// <summary>
        /// This is read from the base constructor before the derived constructor body runs, so
        /// overrides must not depend on state set there.
        /// </summary>
        protected abstract PluginEnum PluginId { get; }
        public virtual string Id => PluginEnumToString[PluginId];

        // IPluginContract
        public List<KeyValuePair<string, IPluginContractInstance>> TopHeaders { get; private set; }

        public virtual Bitmap? Bmp { get; }
        public virtual bool Open { get; set; } = false;
        public virtual void SetPosition(Point Point) { }
        /// <summary>
        /// This sets the WPF layout size directly, while SetPosition does nothing unless it is
        /// overridden.
        /// </summary>
        public virtual void SetSize(double width, double height) {
            Width = width;
            Height = height;
        }

        public PluginUserControl() {

            TopHeaders = new List<KeyValuePair<string, IPluginContractInstance>>();
            foreach (KeyValuePair<PluginDefTuple, Tuple<PluginTexts, Func<string>>> KV in PluginInstances)
                if (KV.Key.Item3 == PluginId) {
                    String Type = ControllerEnumToString[KV.Key.Item2];
                    string AccessGroup = AccessGroupEnumToString[KV.Key.Item5];
                    int topPosition = KV.Key.Item4;
                    string header = KV.Value.Item1.Header;
                    string tooltip = KV.Value.Item1.Tooltip;
                    Func<string>? GetArgsMethod = KV.Value.Item2;

                    // The args are computed once, here. The method itself is also stored so it can
                    // be invoked again later, and if the method is null, Args stays null.
                    string? args = GetArgsMethod?.Invoke();
  
                    // Each entry is keyed by the string name of the row's first enum item.
                    TopHeaders.Add(new KeyValuePair<string, IPluginContractInstance>(PluginEnumToString[KV.Key.Item1], new PluginContractInstance {Type = Type, TopPosition = topPosition, Header = header, Tooltip = tooltip, Args = args, AccessGroup = AccessGroup, GetArgsMethod = GetArgsMethod }));
                }
        }

        // IUserServiceProviders
        public virtual List<UserServiceProvider> ProvidedServices => new List<UserServiceProvider>(); 

        // IUserServiceObservers
        public virtual List<UserServiceObserver> ProvidedObservers => new List<UserServiceObserver>();
    }

    public abstract class PluginUserControlComposition : PluginUserControl, IPluginContractComposition {
        public abstract System.Collections.ObjectModel.ObservableCollection<IPluginContract> Plugins { get; set; }
    }
}
