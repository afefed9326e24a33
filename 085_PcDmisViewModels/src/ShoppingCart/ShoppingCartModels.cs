/*
 * Holds the plain data of a shopping-cart request: a country choice, the requester's contact
 * details with a reference to one CountryOption, and the items in the cart. Each property reads
 * and writes its backing field directly, with no checks. There is no change notification, since
 * none of the classes implements INotifyPropertyChanged, and nothing here converts or validates
 * values.
 */
using PcDmisShared;
using System;
using System.Windows.Interop;
using System.ComponentModel;
using Presentation;

namespace PcDmisViewModels.ShoppingCart
{
    #region CountryOption

    /// <summary>
    /// Country choice for the requester; all five fields are free text with no validation.
    /// </summary>
    public class CountryOption
    {
        /// <summary>
        /// Stores each argument as given, so null arguments stay null. The parameterless
        /// constructor below instead fills every field with an empty string.
        /// </summary>
        public CountryOption(string id, string displayName, string region, string language, string currencyCode)
        {
            this.id = id;
            this.displayName = displayName;
            this.region = region;
            this.language = language;
            this.currencyCode = currencyCode;
        }

        /// <summary>
        ///  Parameterless constructor for support in advanced scenarios (serialization, data binding, etc).
        /// </summary>
        public CountryOption()
        {
            // Empty strings rather than null, so bindings and string operations on a default-built
            // option do not meet null.
            id = String.Empty;
            displayName = String.Empty;
            region = String.Empty;
            language = String.Empty;
            currencyCode = String.Empty;
        }

        #region Properties

        private string id;
        /// <summary>
        /// ID and the other setters accept any value, null included, so the empty-string defaults
        /// of the parameterless constructor hold only until a property is set.
        /// </summary>
        public string ID
        {
            get { return this.id; }
            set { id = value; }
        }

        private string displayName;
        public string DisplayName
        {
            get { return this.displayName; }
            set { displayName = value; }
        }

        private string region;
        public string Region
        {
            get { return this.region; }
            set { region = value; }
        }

        /// <summary>
        /// Language is set independently of Region, so an option can carry any pairing of the two.
        /// </summary>
        private string language;
        public string Language
        {
            get { return this.language; }
            set { language = value; }
        }

        /// <summary>
        /// The currency code is free text; nothing ties it to Region or Language or checks it
        /// against a list of currencies.
        /// </summary>
        private string currencyCode;
        public string CurrencyCode
        {
            get { return this.currencyCode; }
            set { currencyCode = value; }
        }

        #endregion
    }

    #endregion
    // --------------------------------------------------------------------------------

    #region ManagedRequesterInfo

    public class ManagedRequesterInfo
    {
        #region Properties

        /// <summary>
        /// With no constructor, every string field of a new requester starts null, and Country
        /// starts null too. Readers of a fresh instance must allow for null.
        /// </summary>
        private string contact;
        public string Contact
        {
            get { return this.contact; }
            set { contact = value; }
        }

        private string department;
        public string Department
        {
            get { return this.department; }
            set { department = value; }
        }

        private string businessName;
        public string BusinessName
        {
            get { return this.businessName; }
            set { businessName = value; }
        }

        private string addressLine1;
        public string AddressLine1
        {
            get { return this.addressLine1; }
            set { addressLine1 = value; }
        }

        private string addressLine2;
        public string AddressLine2
        {
            get { return this.addressLine2; }
            set { addressLine2 = value; }
        }

        private string city;
        public string City
        {
            get { return this.city; }
            set { city = value; }
        }

        private string state;
        public string State
        {
            get { return this.state; }
            set { state = value; }
        }

        /// <summary>
        /// Country is the only structured field here; it stays null until it is assigned.
        /// </summary>
        private CountryOption country;
        public CountryOption Country
        {
            get { return this.country; }
            set { country = value; }
        }

        /// <summary>
        /// Held as a string, the postal code keeps leading zeros and letters exactly as typed.
        /// </summary>
        private string postalCode;
        public string PostalCode
        {
            get { return this.postalCode; }
            set { postalCode = value; }
        }

        /// <summary>
        /// Email and Telephone are stored without any format check.
        /// </summary>
        private string email;
        public string Email
        {
            get { return this.email; }
            set { email = value; }
        }

        private string telephone;
        public string Telephone
        {
            get { return this.telephone; }
            set { telephone = value; }
        }

        private string note;
        public string Note
        {
            get { return this.note; }
            set { note = value; }
        }

        #endregion
    }

    #endregion
    // --------------------------------------------------------------------------------

    #region ManagedCartItem

    public class ManagedCartItem
    {
        #region Properties

        /// <summary>
        /// A new item starts with null strings and both flags false, as the class has no
        /// constructor.
        /// </summary>
        private string description;
        public string Description
        {
            get { return this.description; }
            set { description = value; }
        }

        /// <summary>
        /// HxPartNumber and HxPartName are separate strings. Setting one leaves the other
        /// unchanged, so the two can disagree.
        /// </summary>
        private string hxPartNumber;
        public string HxPartNumber
        {
            get { return this.hxPartNumber; }
            set { hxPartNumber = value; }
        }

        private string hxPartName;
        public string HxPartName
        {
            get { return this.hxPartName; }
            set { hxPartName = value; }
        }

        /// <summary>
        /// Quantity is held as text, so it is neither validated nor constrained to be positive.
        /// </summary>
        private string quantity;
        public string Quantity
        {
            get { return this.quantity; }
            set { quantity = value; }
        }

        /// <summary>
        /// Flags marking where an item came from and whether it can be sold online; nothing in this
        /// class enforces them.
        /// </summary>
        private bool fromSimilarCompoments;
        public bool FromSimilarCompoments
        {
            get { return this.fromSimilarCompoments; }
            set { fromSimilarCompoments = value; }
        }

        private bool notSoldOnLine;
        public bool NotSoldOnLine
        {
            get { return this.notSoldOnLine; }
            set { notSoldOnLine = value; }
        }

        #endregion
    }

    #endregion
}
