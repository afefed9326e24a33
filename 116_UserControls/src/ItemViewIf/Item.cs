using System;
using Cannoli.v5_0.Interfaces.ViewModels;
using System.Drawing;
using System.Windows.Media;
using System.Runtime.CompilerServices;
using UserControls.BaseIf;

// ReSharper disable once CheckNamespace
namespace UserControls.ItemViewIf
    {
    /// <summary>
    /// Item is the backing ViewModel for the Banner View.
    /// </summary>
    public class Item : ViewModelBase, IItem
        {
        #region Constructor
        /// <summary>
        /// Constructor for Text Content only
        /// </summary>
        public Item(string id
                  , string header = null
                  , Bitmap bmp = null
                  , string tip = null
                  , Stretch imgStretch = Stretch.Fill)
            : base()
            {
            this.Id = id;
            this.Bmp = bmp;
            this.ImgStretch = imgStretch;
            this.Header = header;
            this.Tip = tip;
            // This constructor always paints the header white; use the Brush overload for another
            // colour.
            this.HeaderColor = new SolidColorBrush(System.Windows.Media.Colors.White);
            }

        /// <summary>
        /// Constructor for Text Content Only with custon foreground color
        /// </summary>
        public Item(string id
                  , System.Windows.Media.Brush headerColor
                  , string header = null
                  , Bitmap bmp = null
                  , string tip = null
                  , Stretch imgStretch = Stretch.Fill)
            : base()
            {
            this.Id = id;
            this.Bmp = bmp;
            this.ImgStretch = imgStretch;
            this.Header = header;
            this.Tip = tip;
            this.HeaderColor = headerColor;
            }

        /// <summary>
        /// Constructor for Colored Dot with Header text color
        /// </summary>
        public Item(string id
                  , System.Windows.Media.Brush headerColor
                  , string header)
            : base()
            {
            // Bmp, Tip and ImgStretch keep their defaults here: null, null and the first Stretch
            // value, which is not Stretch.Fill.
            this.Id = id;
            this.Header = header;
            this.HeaderColor = headerColor;
            }
        #endregion

        string Id_;
        /// <summary>
        /// Get the Unique ID of the Banner Header / Listener Id
        /// </summary>
        public String Id
            {
            get
                {
                return Id_;
                }

            private set
                {
                Id_ = value;
                // IsId follows Id each time it is set, but a later direct set of IsId can make it
                // disagree with Id.
                IsId_ = !string.IsNullOrEmpty(value);
                NotifyChangedThis();
                }
            }

        Bitmap Bmp_;
        /// <summary>
        /// Get the Banner image
        /// </summary>
        public Bitmap Bmp
            {
            get
                {
                return Bmp_;
                }

            private set
                {
                Bmp_ = value;
                NotifyChangedThis();
                }
            }

        Stretch ImgStretch_;
        /// <summary>
        /// Get the condition to Stretch Banner image
        /// </summary>
        public Stretch ImgStretch
            {
            get
                {
                return ImgStretch_;
                }

            private set
                {
                ImgStretch_ = value;
                NotifyChangedThis();
                }
            }

        string Header_;
        /// <summary>
        /// Get the banner Header/Text string
        /// </summary>
        public string Header
            {
            get
                {
                return (Header_);
                }

            set
                {           
                this.Header_ = value;
                NotifyChangedThis();
                }
            }

        HeaderType headerType;
        /// <summary>
        /// Setting HeaderType raises no change notice, so a bound view does not see later changes.
        /// </summary>
        public HeaderType HeaderType
            {
            get
                {
                return headerType;
                }

            set
                {
                headerType = value;
                }
            }

        string Tip_;
        /// <summary>
        /// Get the Tool Tip string of the Banner
        /// </summary>
        public string Tip
            {
            get
                {
                return Tip_;
                }

            private set
                {
                Tip_ = value; NotifyChangedThis();
                }
            }

        System.Windows.Media.Brush HeaderColor_;
        /// <summary>
        /// get the Color that should be applied to the header text
        /// </summary>
        public System.Windows.Media.Brush HeaderColor
            {
            get
                {
                return HeaderColor_;
                }

            private set
                {
                HeaderColor_ = value;
                // Raised through NotifyPropertyChanged with an explicit name, unlike the other
                // setters here.
                this.NotifyPropertyChanged("HeaderColor");
                }
            }

        /// <summary>
        /// Get whether there is a banner header text to display
        /// </summary>
        public bool IsHeader
            {
            // Computed from Header with no notice of its own, so bindings update only when
            // something else refreshes them.
            get
                {
                return !string.IsNullOrEmpty(Header);
                }
            }

        bool IsId_;
        /// <summary>
        /// Get Whether there is an id to display
        /// </summary>
        public bool IsId
            {
            get
                {
                return this.IsId_;
                }

            set
                {
                this.IsId_ = value;
                }
            }

        /// <summary>
        /// Get whether there is a Banner image to display
        /// </summary>
        public bool IsBmp
            {
            // Computed from Bmp and raises no change notice of its own.
            get
                {
                return Bmp != null;
                }
            }
        }
    }
