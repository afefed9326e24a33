/*
 * Drives a modal shopping-cart dialog. The cart is an observable list of items, and commands
 * delete one item, empty the cart, open or copy a web-shop address, or close the dialog. Shopping
 * is offered only when the requester's country ID appears in a supported-country list that is read
 * once from an XML file and then cached. updateCartItems flags each item as not sold online when
 * that country is unsupported or the item comes from similar components, then replaces CartItems
 * to notify the view. The shop address combines the supported entry's region, language and
 * currency with the cart's part numbers and quantities.
 */
namespace PcDmisViewModels.ShoppingCart
{
    using PcDmisShared;
    using PcDmisShared.Commands;
    using PcDmisShared.Properties;
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.Diagnostics;
    using System.Printing;
    using System.Runtime.ExceptionServices;
    using System.Windows;
    using System.Xml;

    public partial class ShoppingCartViewModel : ViewModelBase, IPcDmisViewModelWithHook, IPcDmisModalViewModel, IDisposable
    {
        /// <summary>
        /// Owns the native presentation object; disposed last in Dispose(bool).
        /// </summary>
        private readonly ShoppingCartNativeContainer nativeLayer;
        private readonly NativePropertyChangedContainer propertyChangedRegister;
        private RelayCommand okCommand;
        private RelayCommand cancelCommand;
        /// <summary>
        /// Takes the part number of the row to remove as its parameter.
        /// </summary>
        private RelayCommand<string> deleteCommand;
        private RelayCommand emptyCartCommand;
        private RelayCommand onlineShopCommand;
        private RelayCommand printCommand;
        private RelayCommand copyToClipboardCommand;
        /// <summary>
        /// Supplies the requester's Country, whose ID decides whether online shopping and clipboard
        /// copying are offered.
        /// </summary>
        private ManagedRequesterInfo requesterInfomation;
        /// <summary>
        /// Backing list for CartItems; updateCartItems replaces it, and delete and empty-cart
        /// change it in place.
        /// </summary>
        private ObservableCollection<ManagedCartItem> cartItems;
        /// <summary>
        /// Snapshot copied from cartItems on first read of PrintViewCartItems, then reused.
        /// </summary>
        private ObservableCollection<ManagedCartItem> printViewCartItems;
        /// <summary>
        /// Lazily built fixed list; null until AllCountries is first read.
        /// </summary>
        private ObservableCollection<CountryOption> allCountries;
        /// <summary>
        /// Lazily loaded from XML; null until SupportedCountries is first read, after which it is
        /// never null.
        /// </summary>
        private ObservableCollection<CountryOption> supportedCountries;

        /// <summary>
        /// Delegate supplied by the hosting window to close it.
        /// </summary>
        public virtual Action CloseWindow { get; set; }

        /// <summary>
        /// Result the host reads once the modal dialog closes.
        /// </summary>
        public virtual bool ModalResult { get; set; }

        /// <summary>
        /// Called to get the presentation layer.
        /// </summary>
        /// <returns>Returns the nativeLayer.</returns>
        public virtual unsafe Presentation.PcDmisPresentationLayerBase* getPresentationBase()
        {
            // Unchecked getter on the container, cast to the shared presentation base; no disposed
            // check here.
            return (Presentation.PcDmisPresentationLayerBase*)this.nativeLayer.GetNativePointer();
        }

        /// <summary>
        /// Gets the CancelCommand.
        /// </summary>
        public virtual RelayCommand CancelCommand
        {
            get
            {
                return this.cancelCommand;
            }
        }

        /// <summary>
        ///  Gets the OkCommand.
        /// </summary>
        public RelayCommand OkCommand
        {
            get
            {
                return this.okCommand;
            }
        }

        /// <summary>
        /// Gets the DeleteCommand.
        /// </summary>
        public RelayCommand<string> DeleteCommand
        {
            get
            {
                return this.deleteCommand;
            }
        }

        /// <summary>
        /// Gets the EmptyCartCommand.
        /// </summary>
        public RelayCommand EmptyCartCommand
        {
            get
            {
                return this.emptyCartCommand;
            }
        }

        /// <summary>
        /// Gets the OnlineShopCommand.
        /// </summary>
        public RelayCommand OnlineShopCommand
        {
            get
            {
                return this.onlineShopCommand;
            }
        }

        /// <summary>
        /// Gets the PrintCommand.
        /// </summary>
        public RelayCommand PrintCommand
        {
            get
            {
                return this.printCommand;
            }
        }

        /// <summary>
        /// Gets the CopyToClipboardCommand.
        /// </summary>
        public RelayCommand CopyToClipboardCommand
        {
            get
            {
                return this.copyToClipboardCommand;
            }
        }

        /// <summary>
        /// Gets or sets the collection of CartItems.
        /// </summary>
        public ObservableCollection<ManagedCartItem> CartItems
        {
            get
            {
                return this.cartItems;
            }
            // Raises CartItems on assignment only. In-place Add, Remove or Clear rely on the
            // collection's own change events instead.
            set
            {
                this.cartItems = value;
                this.RaisePropertyChanged("CartItems");
            }
        }

        /// <summary>
        /// Gets the list of cart items visible on the printed page.
        /// </summary>
        public ObservableCollection<ManagedCartItem> PrintViewCartItems
        {
            get
            {
                // Built once from the items present at first access. Items added or removed later
                // are not reflected, and a null cartItems makes the foreach throw
                // NullReferenceException.
                if (Equals(printViewCartItems, null))
                {
                    printViewCartItems = new ObservableCollection<ManagedCartItem>();

                    foreach (ManagedCartItem printViewCartItem in cartItems)
                    {
                        printViewCartItems.Add(printViewCartItem);
                    }

                    return printViewCartItems;
                }
                return printViewCartItems;
            }
        }

        /// <summary>
        /// Gets a list of all countries.
        /// </summary>
        public ObservableCollection<CountryOption> AllCountries
        {
            get
            {
                // The list is built once and then returned as the same instance on every later
                // read.
                if (Equals(allCountries, null))
                {
                    ObservableCollection<CountryOption> countriesCollection = new ObservableCollection<CountryOption>();
                    // The field is assigned before filling, so both names refer to the same
                    // collection.
                    allCountries = countriesCollection;
                    // Arguments are ID, localized display name, region, language and currency
                    // code, in the order readSupportedCountries also uses.
                    countriesCollection.Add(new CountryOption("AF", PcDmisShared.Properties.Resources.Afghanistan, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("AL", PcDmisShared.Properties.Resources.Albania, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("DZ", PcDmisShared.Properties.Resources.Algeria, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("AD", PcDmisShared.Properties.Resources.Andorra, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("AO", PcDmisShared.Properties.Resources.Angola, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("AG", PcDmisShared.Properties.Resources.AntiguaAndBarbuda, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("AR", PcDmisShared.Properties.Resources.Argentina, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("AM", PcDmisShared.Properties.Resources.Armenia, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("AU", PcDmisShared.Properties.Resources.Australia, "emea", "en_GB", "EUR"));
                    // Entries differ only in the last three arguments; most use the emea region
                    // with en_GB and EUR.
                    allCountries.Add(new CountryOption("AT", PcDmisShared.Properties.Resources.Austria, "emea", "de_AT", "EUR"));
                    allCountries.Add(new CountryOption("AZ", PcDmisShared.Properties.Resources.Azerbaijan, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("BS", PcDmisShared.Properties.Resources.Bahamas, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("BH", PcDmisShared.Properties.Resources.Bahrain, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("BD", PcDmisShared.Properties.Resources.Bangladesh, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("BB", PcDmisShared.Properties.Resources.Barbados, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("BY", PcDmisShared.Properties.Resources.Belarus, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("BE", PcDmisShared.Properties.Resources.Belgium, "emea", "en_BE", "EUR"));
                    allCountries.Add(new CountryOption("BZ", PcDmisShared.Properties.Resources.Belize, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("BJ", PcDmisShared.Properties.Resources.Benin, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("BT", PcDmisShared.Properties.Resources.Bhutan, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("BO", PcDmisShared.Properties.Resources.Bolivia, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("BA", PcDmisShared.Properties.Resources.BosniaAndHerzegovina, "emea", "en_BA", "EUR"));
                    allCountries.Add(new CountryOption("BW", PcDmisShared.Properties.Resources.Botswana, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("BR", PcDmisShared.Properties.Resources.Brazil, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("BN", PcDmisShared.Properties.Resources.Brunei, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("BG", PcDmisShared.Properties.Resources.Bulgaria, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("BF", PcDmisShared.Properties.Resources.BurkinaFaso, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("BI", PcDmisShared.Properties.Resources.Burundi, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("CV", PcDmisShared.Properties.Resources.CaboVerde, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("KH", PcDmisShared.Properties.Resources.Cambodia, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("CM", PcDmisShared.Properties.Resources.Cameroon, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("CA", PcDmisShared.Properties.Resources.Canada, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("CF", PcDmisShared.Properties.Resources.CentralAfricanRepublic, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("TD", PcDmisShared.Properties.Resources.Chad, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("CL", PcDmisShared.Properties.Resources.Chile, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("CN", PcDmisShared.Properties.Resources.China, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("CO", PcDmisShared.Properties.Resources.Colombia, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("KM", PcDmisShared.Properties.Resources.Comoros, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("CD", PcDmisShared.Properties.Resources.DemocraticRepublicoftheCongo, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("CG", PcDmisShared.Properties.Resources.RepublicoftheCongo, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("CR", PcDmisShared.Properties.Resources.CostaRica, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("CI", PcDmisShared.Properties.Resources.CotedIvoire, "emea", "en_HR", "EUR"));
                    allCountries.Add(new CountryOption("HR", PcDmisShared.Properties.Resources.Croatia, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("CU", PcDmisShared.Properties.Resources.Cuba, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("CY", PcDmisShared.Properties.Resources.Cyprus, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("CZ", PcDmisShared.Properties.Resources.Czechia, "emea", "cs_CZ", "EUR"));
                    allCountries.Add(new CountryOption("DK", PcDmisShared.Properties.Resources.Denmark, "emea", "en_DK", "EUR"));
                    allCountries.Add(new CountryOption("DJ", PcDmisShared.Properties.Resources.Djibouti, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("DM", PcDmisShared.Properties.Resources.Dominica, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("DO", PcDmisShared.Properties.Resources.DominicanRepublic, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("EC", PcDmisShared.Properties.Resources.Ecuador, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("EG", PcDmisShared.Properties.Resources.Egypt, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("SV", PcDmisShared.Properties.Resources.ElSalvador, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("GQ", PcDmisShared.Properties.Resources.EquatorialGuinea, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("ER", PcDmisShared.Properties.Resources.Eritrea, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("EE", PcDmisShared.Properties.Resources.Estonia, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("SZ", PcDmisShared.Properties.Resources.Eswatini, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("ET", PcDmisShared.Properties.Resources.Ethiopia, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("FJ", PcDmisShared.Properties.Resources.Fiji, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("FI", PcDmisShared.Properties.Resources.Finland, "emea", "en_FI", "EUR"));
                    allCountries.Add(new CountryOption("FR", PcDmisShared.Properties.Resources.France, "emea", "fr_FR", "EUR"));
                    allCountries.Add(new CountryOption("GA", PcDmisShared.Properties.Resources.Gabon, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("GM", PcDmisShared.Properties.Resources.Gambia, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("GE", PcDmisShared.Properties.Resources.Georgia, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("DE", PcDmisShared.Properties.Resources.Germany, "emea", "de_DE", "EUR"));
                    allCountries.Add(new CountryOption("GH", PcDmisShared.Properties.Resources.Ghana, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("GR", PcDmisShared.Properties.Resources.Greece, "emea", "en_GR", "EUR"));
                    allCountries.Add(new CountryOption("GD", PcDmisShared.Properties.Resources.Grenada, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("GT", PcDmisShared.Properties.Resources.Guatemala, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("GN", PcDmisShared.Properties.Resources.Guinea, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("GW", PcDmisShared.Properties.Resources.GuineaBissau, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("GY", PcDmisShared.Properties.Resources.Guyana, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("HT", PcDmisShared.Properties.Resources.Haiti, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("HN", PcDmisShared.Properties.Resources.Honduras, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("HU", PcDmisShared.Properties.Resources.Hungary, "emea", "en_HU", "EUR"));
                    allCountries.Add(new CountryOption("IS", PcDmisShared.Properties.Resources.Iceland, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("IN", PcDmisShared.Properties.Resources.India, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("ID", PcDmisShared.Properties.Resources.Indonesia, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("IR", PcDmisShared.Properties.Resources.Iran, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("IQ", PcDmisShared.Properties.Resources.Iraq, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("IE", PcDmisShared.Properties.Resources.Ireland, "emea", "en_IE", "EUR"));
                    allCountries.Add(new CountryOption("IL", PcDmisShared.Properties.Resources.Israel, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("IT", PcDmisShared.Properties.Resources.Italy, "emea", "it_IT", "EUR"));
                    allCountries.Add(new CountryOption("JM", PcDmisShared.Properties.Resources.Jamaica, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("JP", PcDmisShared.Properties.Resources.Japan, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("JO", PcDmisShared.Properties.Resources.Jordan, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("KZ", PcDmisShared.Properties.Resources.Kazakhstan, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("KE", PcDmisShared.Properties.Resources.Kenya, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("KI", PcDmisShared.Properties.Resources.Kiribati, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("KV", PcDmisShared.Properties.Resources.Kosovo, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("KW", PcDmisShared.Properties.Resources.Kuwait, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("KG", PcDmisShared.Properties.Resources.Kyrgyzstan, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("LA", PcDmisShared.Properties.Resources.Laos, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("LV", PcDmisShared.Properties.Resources.Latvia, "emea", "en_LV", "EUR"));
                    allCountries.Add(new CountryOption("LB", PcDmisShared.Properties.Resources.Lebanon, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("LS", PcDmisShared.Properties.Resources.Lesotho, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("LR", PcDmisShared.Properties.Resources.Liberia, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("LY", PcDmisShared.Properties.Resources.Libya, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("LI", PcDmisShared.Properties.Resources.Liechtenstein, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("LT", PcDmisShared.Properties.Resources.Lithuania, "emea", "en_LT", "EUR"));
                    allCountries.Add(new CountryOption("LU", PcDmisShared.Properties.Resources.Luxembourg, "emea", "en_LU", "EUR"));
                    allCountries.Add(new CountryOption("MG", PcDmisShared.Properties.Resources.Madagascar, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("MW", PcDmisShared.Properties.Resources.Malawi, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("MY", PcDmisShared.Properties.Resources.Malaysia, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("MV", PcDmisShared.Properties.Resources.Maldives, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("ML", PcDmisShared.Properties.Resources.Mali, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("MT", PcDmisShared.Properties.Resources.Malta, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("MH", PcDmisShared.Properties.Resources.MarshallIslands, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("MR", PcDmisShared.Properties.Resources.Mauritania, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("MU", PcDmisShared.Properties.Resources.Mauritius, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("MX", PcDmisShared.Properties.Resources.Mexico, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("FM", PcDmisShared.Properties.Resources.Micronesia, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("MD", PcDmisShared.Properties.Resources.Moldova, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("MC", PcDmisShared.Properties.Resources.Monaco, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("MN", PcDmisShared.Properties.Resources.Mongolia, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("ME", PcDmisShared.Properties.Resources.Montenegro, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("MA", PcDmisShared.Properties.Resources.Morocco, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("MZ", PcDmisShared.Properties.Resources.Mozambique, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("MM", PcDmisShared.Properties.Resources.Myanmar, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("NA", PcDmisShared.Properties.Resources.Namibia, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("NR", PcDmisShared.Properties.Resources.Nauru, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("NP", PcDmisShared.Properties.Resources.Nepal, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("NL", PcDmisShared.Properties.Resources.Netherlands, "emea", "nl_NL", "EUR"));
                    allCountries.Add(new CountryOption("NZ", PcDmisShared.Properties.Resources.NewZealand, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("NI", PcDmisShared.Properties.Resources.Nicaragua, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("NE", PcDmisShared.Properties.Resources.Niger, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("NG", PcDmisShared.Properties.Resources.Nigeria, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("KP", PcDmisShared.Properties.Resources.NorthKorea, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("MK", PcDmisShared.Properties.Resources.NorthMacedonia, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("NO", PcDmisShared.Properties.Resources.Norway, "emea", "en_NO", "EUR"));
                    allCountries.Add(new CountryOption("OM", PcDmisShared.Properties.Resources.Oman, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("PK", PcDmisShared.Properties.Resources.Pakistan, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("PW", PcDmisShared.Properties.Resources.Palau, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("BL", PcDmisShared.Properties.Resources.Palestine, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("PA", PcDmisShared.Properties.Resources.Panama, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("PG", PcDmisShared.Properties.Resources.PapuaNewGuinea, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("PY", PcDmisShared.Properties.Resources.Paraguay, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("PE", PcDmisShared.Properties.Resources.Peru, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("PH", PcDmisShared.Properties.Resources.Philippines, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("PL", PcDmisShared.Properties.Resources.Poland, "emea", "pl_PL", "EUR"));
                    allCountries.Add(new CountryOption("PT", PcDmisShared.Properties.Resources.Portugal, "emea", "en_PT", "EUR"));
                    allCountries.Add(new CountryOption("QA", PcDmisShared.Properties.Resources.Qatar, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("RO", PcDmisShared.Properties.Resources.Romania, "emea", "en_RO", "EUR"));
                    allCountries.Add(new CountryOption("RU", PcDmisShared.Properties.Resources.Russia, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("RW", PcDmisShared.Properties.Resources.Rwanda, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("KN", PcDmisShared.Properties.Resources.SaintKittsandNevis, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("LC", PcDmisShared.Properties.Resources.SaintLucia, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("VC", PcDmisShared.Properties.Resources.SaintVincentandtheGrenadines, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("WS", PcDmisShared.Properties.Resources.Samoa, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("SM", PcDmisShared.Properties.Resources.SanMarino, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("ST", PcDmisShared.Properties.Resources.SaoTomeandPrincipe, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("SA", PcDmisShared.Properties.Resources.SaudiArabia, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("SN", PcDmisShared.Properties.Resources.Senegal, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("RS", PcDmisShared.Properties.Resources.Serbia, "emea", "en_RS", "EUR"));
                    allCountries.Add(new CountryOption("SC", PcDmisShared.Properties.Resources.Seychelles, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("SL", PcDmisShared.Properties.Resources.SierraLeone, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("SG", PcDmisShared.Properties.Resources.Singapore, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("SK", PcDmisShared.Properties.Resources.Slovakia, "emea", "en_SK", "EUR"));
                    allCountries.Add(new CountryOption("SI", PcDmisShared.Properties.Resources.Slovenia, "emea", "en_SI", "EUR"));
                    allCountries.Add(new CountryOption("SB", PcDmisShared.Properties.Resources.SolomonIslands, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("SO", PcDmisShared.Properties.Resources.Somalia, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("ZA", PcDmisShared.Properties.Resources.SouthAfrica, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("KR", PcDmisShared.Properties.Resources.SouthKorea, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("SS", PcDmisShared.Properties.Resources.SouthSudan, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("ES", PcDmisShared.Properties.Resources.Spain, "emea", "es_ES", "EUR"));
                    allCountries.Add(new CountryOption("LK", PcDmisShared.Properties.Resources.SriLanka, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("SD", PcDmisShared.Properties.Resources.Sudan, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("SR", PcDmisShared.Properties.Resources.Suriname, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("SE", PcDmisShared.Properties.Resources.Sweden, "emea", "en_SE", "EUR"));
                    // One of the non-EUR entries: CHF currency with de_CH language.
                    allCountries.Add(new CountryOption("CH", PcDmisShared.Properties.Resources.Switzerland, "emea", "de_CH", "CHF"));
                    allCountries.Add(new CountryOption("SY", PcDmisShared.Properties.Resources.Syria, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("TJ", PcDmisShared.Properties.Resources.Tajikistan, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("TZ", PcDmisShared.Properties.Resources.Tanzania, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("TH", PcDmisShared.Properties.Resources.Thailand, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("TL", PcDmisShared.Properties.Resources.TimorLeste, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("TG", PcDmisShared.Properties.Resources.Togo, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("TO", PcDmisShared.Properties.Resources.Tonga, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("TT", PcDmisShared.Properties.Resources.TrinidadandTobago, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("TN", PcDmisShared.Properties.Resources.Tunisia, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("TR", PcDmisShared.Properties.Resources.Turkey, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("TM", PcDmisShared.Properties.Resources.Turkmenistan, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("TV", PcDmisShared.Properties.Resources.Tuvalu, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("UG", PcDmisShared.Properties.Resources.Uganda, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("UA", PcDmisShared.Properties.Resources.Ukraine, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("AE", PcDmisShared.Properties.Resources.UnitedArabEmirates, "emea", "en_GB", "EUR"));
                    // GBP currency, with the emea region kept.
                    allCountries.Add(new CountryOption("GB", PcDmisShared.Properties.Resources.UnitedKingdom, "emea", "en_GB", "GBP"));
                    // The only entry in this list whose region is na, with USD currency.
                    allCountries.Add(new CountryOption("US", PcDmisShared.Properties.Resources.UnitedStatesofAmerica, "na", "en_US", "USD"));
                    allCountries.Add(new CountryOption("UY", PcDmisShared.Properties.Resources.Uruguay, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("UZ", PcDmisShared.Properties.Resources.Uzbekistan, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("VU", PcDmisShared.Properties.Resources.Vanuatu, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("VA", PcDmisShared.Properties.Resources.VaticanCity, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("VE", PcDmisShared.Properties.Resources.Venezuela, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("VN", PcDmisShared.Properties.Resources.Vietnam, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("YE", PcDmisShared.Properties.Resources.Yemen, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("ZM", PcDmisShared.Properties.Resources.Zambia, "emea", "en_GB", "EUR"));
                    allCountries.Add(new CountryOption("ZW", PcDmisShared.Properties.Resources.Zimbabwe, "emea", "en_GB", "EUR"));
                }

                // The shopping lookups in this class search SupportedCountries, not this list.
                return allCountries;
            }
        }

        /// <summary>
        /// Gets a list of supported countries.
        /// </summary>
        public ObservableCollection<CountryOption> SupportedCountries
        {
            get
            {
                // Load happens once. Because readSupportedCountries returns an empty but non-null
                // collection on failure, a failed read is also cached and the file is not read
                // again.
                if (Equals(supportedCountries, null))
                {
                    string xmlFileName = getEStoreCountriesXmlFileName();
                    supportedCountries = readSupportedCountries(xmlFileName);
                }

                return supportedCountries;
            }
        }

        /// <summary>
        /// Hook function for the window.
        /// </summary>
        /// <returns>Returns the hook function.</returns>
        public virtual IntPtr hwndSourceHook(int msg, IntPtr wParam, IntPtr lParam)
        {
            return new IntPtr(0);
        }

        /// <summary>
        /// Updates the CartItems with the appropriate 'NotSoldOnline' value.
        /// </summary>
        public void updateCartItems()
        {
            // A null Country short-circuits to false without triggering the XML load; otherwise
            // the first call loads SupportedCountries.
            bool isSellableInRequestersCountry = this.requesterInfomation.Country != null && isCountrySupportedForShopping(this.requesterInfomation.Country.ID);

            // Fresh collection, so assigning it to CartItems raises the CartItems notification and
            // bound views rebind.
            ObservableCollection<ManagedCartItem> collectionOfValidatedCartItems = new ObservableCollection<ManagedCartItem>();
            // The items themselves are the same instances; only their NotSoldOnLine flag changes
            // before they move to the new collection.
            foreach (ManagedCartItem anItem in this.CartItems)
            {
                // The flag is true when the item is from similar components or the requester's
                // country is not in the supported list.
                anItem.NotSoldOnLine = anItem.FromSimilarCompoments || !isSellableInRequestersCountry;
                collectionOfValidatedCartItems.Add(anItem);
            }

            // Example: in a supported country, an item not from similar components gets false and
            // one from similar components gets true; in an unsupported country or with no country,
            // every item gets true.
            this.CartItems = collectionOfValidatedCartItems;
        }

        /// <summary>
        /// Called when the user clicks delete to remove card item from cart.
        /// </summary>
        /// <param name="partNumber">The part number to be removed.</param>
        private void onDelete(string partNumber)
        {
            // A null cart leaves nothing to delete, so the call does nothing.
            if (!Equals(this.CartItems, null))
            {
                foreach (ManagedCartItem item in this.CartItems)
                {
                    // Ordinal string equality; with duplicate part numbers only the first match is
                    // removed, and no match removes nothing.
                    if (item.HxPartNumber == partNumber)
                    {
                        this.CartItems.Remove(item);
                        // Leaving the loop right after Remove is required, because continuing a
                        // foreach over a modified collection throws InvalidOperationException.
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Called when the user clicks EmptyCart button.
        /// </summary>
        private void onEmptyCart()
        {
            // Raises a reset event for bound views; throws if CartItems is null.
            this.CartItems.Clear();
        }

        /// <summary>
        /// Called when the user click OnlineShopCommand button.
        /// </summary>
        private void onOnlineShop()
        {
            // Same eligibility test as updateCartItems; unsupported or missing countries fall
            // through to the warning.
            if (this.requesterInfomation.Country != null && isCountrySupportedForShopping(this.requesterInfomation.Country.ID))
            {
                // Cannot be null here, since the check above searched the same supported list for
                // the same ID.
                CountryOption countryOption = findCountryOption(this.requesterInfomation.Country.ID);
                // Hands the built address to Process.Start for the system to open.
                Process.Start(createShoppingWebAddress(countryOption));
            }
            else
            {
                // Fixed caption for the warning box; its text comes from localized resources.
                string title = "PC-DMIS";
                MessageBox.Show(PcDmisShared.Properties.Resources.CountryNotSupportedForShopping, title, MessageBoxButton.OK, MessageBoxImage.Exclamation);
            }
        }

        /// <summary>
        /// Handler for the Print button.
        /// </summary>
        private void onPrint()
        {
        }

        /// <summary>
        /// Called to copy to clipboard the content in the Cart.
        /// </summary>
        private void onCopyToClipboard()
        {
            // Same guard as onOnlineShop, so the clipboard receives an address only for a
            // supported country.
            if (this.requesterInfomation.Country != null && isCountrySupportedForShopping(this.requesterInfomation.Country.ID))
            {
                CountryOption countryOption = findCountryOption(this.requesterInfomation.Country.ID);
                // Replaces the clipboard contents with the same address the shop button would
                // open.
                Clipboard.SetText(createShoppingWebAddress(countryOption));
            }
            else
            {
                string title = "PC-DMIS";
                MessageBox.Show(PcDmisShared.Properties.Resources.CountryNotSupportedForShopping, title, MessageBoxButton.OK, MessageBoxImage.Exclamation);
            }
        }

        /// <summary>
        /// Called to generate the address for the shopping basket.
        /// </summary>
        /// <param name="country">The country used for visiting.</param>
        /// <returns>Returns the generated address.</returns>
        private string createShoppingWebAddress(CountryOption country)
        {
            // Example: items P1 with quantity 2 and P2 with quantity 1 give the keywords P1, the
            // percent-encoded separator, 2, a comma, then P2, the separator, 1. An empty cart
            // leaves the keywords empty.
            string productPartNumbers = "";

            foreach (ManagedCartItem shoppingCartItem in this.CartItems)
            {
                string aQuantity = shoppingCartItem.Quantity;
                // Quantity is a string and is appended exactly as stored.
                productPartNumbers += shoppingCartItem.HxPartNumber + "%7C" + aQuantity;
                // Reference comparison with the last element omits the trailing comma; it assumes
                // CartItems is non-empty whenever the loop runs.
                if (!ReferenceEquals(shoppingCartItem, this.CartItems[this.CartItems.Count - 1]))
                {
                    productPartNumbers += ",";
                }
            }

            // Query flag appended after the part list.
            string popPartsToBasket = "&onlyProductIds=true";
            string search = "/search/advanced?keywords=";

            // Path segments follow the order region, language, currency, taken from the
            // supported-country entry, not from AllCountries.
            return "https://shop.partsstore.example" + "/" + country.Region + "/" + country.Language + "/" + country.CurrencyCode + search + productPartNumbers + popPartsToBasket;
        }

        /// <summary>
        /// Called to find the supported countries.
        /// </summary>
        /// <param name="countryCode">The code of country.</param>
        /// <returns>Return true, if the specific country is supported for shopping.</returns>
        private bool isCountrySupportedForShopping(string countryCode)
        {
            // Linear search with ordinal ID comparison; the first access loads the XML list.
            foreach (CountryOption countryOption in this.SupportedCountries)
            {
                if (countryOption.ID == countryCode)
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Find country by Id.
        /// </summary>
        /// <param name="id">The Id of the country.</param>
        /// <returns>Return the CountryOption if it found.</returns>
        private CountryOption findCountryOption(string id)
        {
            // Returns the first entry whose ID matches, or null when none does.
            foreach (CountryOption countryOption in this.SupportedCountries)
            {
                if (countryOption.ID == id)
                {
                    return countryOption;
                }
            }

            return null;
        }

        /// <summary>
        /// Called to read the supported countries.
        /// </summary>
        /// <param name="xmlFile">XML file containing the supported countries.</param>
        /// <returns>Returns the supported countries.</returns>
        private ObservableCollection<CountryOption> readSupportedCountries(string xmlFile)
        {
            // Created before the try, so every exit path returns this same collection, even if it
            // is only partly filled.
            ObservableCollection<CountryOption> collectionOfCountryOption = new ObservableCollection<CountryOption>();
            try
            {
                XmlDocument eStoreCountries = new XmlDocument();
                // Null resolver means external references in the file, such as DTDs or entities,
                // are not fetched.
                eStoreCountries.XmlResolver = null;
                eStoreCountries.Load(xmlFile);

                XmlNodeList nodes = null;
                // Only the first EStoreCountries element is read; any others are ignored.
                nodes = eStoreCountries.GetElementsByTagName("EStoreCountries");

                if (!Equals(nodes, null) && nodes.Count >= 1)
                {
                    // Any exception ends reading and returns the entries added so far. That
                    // includes a missing file, malformed XML, or a child that cannot be cast to
                    // XmlElement.
                    foreach (XmlElement aNode in nodes[0].ChildNodes)
                    {
                        const string NodeElement = "CountryInfo";
                        // Children with other element names are skipped without error.
                        if (aNode.Name == NodeElement)
                        {
                            // GetAttribute yields an empty string for a missing attribute, so
                            // incomplete entries are still added.
                            string id = aNode.GetAttribute("ID");
                            string name = aNode.GetAttribute("DisplayName");
                            string region = aNode.GetAttribute("Region");
                            string language = aNode.GetAttribute("Language");
                            string currencyCode = aNode.GetAttribute("CurrencyCode");

                            CountryOption item = new CountryOption(id, name, region, language, currencyCode);
                            collectionOfCountryOption.Add(item);
                        }
                    }

                    return collectionOfCountryOption;
                }
                else
                {
                    // No EStoreCountries element gives an empty, non-null list.
                    return collectionOfCountryOption;
                }
            }
            catch (Exception)
            {
                return collectionOfCountryOption;
            }
        }

        /// <summary>
        /// Releases the managed resources.
        /// </summary>
        public void ReleaseManagedResources()
        {
        }

        /// <summary>
        /// Releases the resources held by the view model.
        /// </summary>
        /// <param name="disposing">True when called from Dispose.</param>
        protected virtual void Dispose(bool disposing)
        {
            // Only explicit disposal releases anything; nested finally blocks ensure the native
            // container is disposed even when an earlier step throws.
            if (disposing)
            {
                try
                {
                    this.ReleaseManagedResources();
                }
                finally
                {
                    try
                    {
                        ((IDisposable)this.propertyChangedRegister).Dispose();
                    }
                    finally
                    {
                        ((IDisposable)this.nativeLayer).Dispose();
                    }
                }
            }
        }

        /// <summary>
        /// Releases the resources held by the view model.
        /// </summary>
        public void Dispose()
        {
            // There is no KeepAlive call here, unlike the other view models; SuppressFinalize
            // still skips finalization.
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }
    }
}
