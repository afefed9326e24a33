namespace PcDmisViewModels
{
    using PcDmisShared;

    /// <summary>
    /// OCRComponent class
    /// </summary>
    public class OCRComponent : ViewModelBase
    {
        /// <summary>
        /// name of image/component
        /// </summary>
        protected string name;

        /// <summary>
        /// x-Position
        /// </summary>
        protected double xPosition;

        /// <summary>
        /// y-position
        /// </summary>
        protected double yPosition = 0;

        /// <summary>
        /// height
        /// </summary>
        protected double height = 0;

        /// <summary>
        /// width
        /// </summary>
        protected double width = 0;

        /// <summary>
        /// is selected
        /// </summary>
        protected bool selected = false;

        /// <summary>
        /// status
        /// </summary>
        protected int status = 0;

        /// <summary>
        /// index
        /// </summary>
        protected int index = 0;

        /// <summary>
        /// tooltip for picturemode 
        /// </summary>
        protected string tooltipText;

        /// <summary>
        /// Initializes a new instance of the <see cref="OCRComponent" /> class.
        /// </summary>
        public OCRComponent()
        {
        }

        /// <summary>
        /// Gets or sets the ComponentName
        /// </summary>
        public string ComponentName
        {
            get
            {
                return this.name;
            }

            set
            {
                // No change notification is raised here. A binding sees a new name only when it
                // reads the property again.
                this.name = value;
            }
        }

        /// <summary>
        /// Gets or sets XPos
        /// </summary>
        public double XPos
        {
            get
            {
                return this.xPosition;
            }

            set
            {
                // The position and size setters raise change notification on every assignment,
                // even when the value is unchanged.
                this.xPosition = value;
                this.RaisePropertyChanged("XPos");
            }
        }

        /// <summary>
        /// Gets or sets YPos
        /// </summary>
        public double YPos
        {
            get
            {
                return this.yPosition;
            }

            set
            {
                this.yPosition = value;
                this.RaisePropertyChanged("YPos");
            }
        }

        /// <summary>
        /// Gets or sets RectHeight
        /// </summary>
        public double RectHeight
        {
            get
            {
                return this.height;
            }

            set
            {
                this.height = value;
                this.RaisePropertyChanged("RectHeight");
            }
        }

        /// <summary>
        /// Gets or sets RectWidth
        /// </summary>
        public double RectWidth
        {
            get
            {
                return this.width;
            }

            set
            {
                this.width = value;
                this.RaisePropertyChanged("RectWidth");
            }
        }

        /// <summary>
        /// Gets or sets TextTooltipText
        /// </summary>
        public string TooltipText
        {
            get
            {
                return this.tooltipText;
            }

            set
            {
                // No change notification is raised here. A tooltip that is already shown keeps its
                // old text until it is read again.
                this.tooltipText = value;
            }
        }
        /// <summary>
        /// Gets or sets a value indicating whether isSelected
        /// </summary>
        public bool IsSelected
        {
            get
            {
                return this.selected;
            }

            set
            {
                // Notification is raised on every assignment, so setting the same value again
                // still updates bound views.
                this.selected = value;
                this.RaisePropertyChanged("IsSelected");
            }
        }

        /// <summary>
        /// Gets or sets Status
        /// </summary>
        public int Status
        {
            get
            {
                return this.status;
            }

            set
            {
                // Stored as given. No range is checked here.
                this.status = value;
                this.RaisePropertyChanged("Status");
            }
        }

         /// <summary>
        /// Gets or sets IndexStatus
        /// </summary>
        public int Index
        {
            get
            {
                return this.index;
            }

            set
            {
                this.index = value;
                this.RaisePropertyChanged("Index");
            }
        }
    }
}
