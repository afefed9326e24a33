namespace PcDmisViewModels
{
    using Cannoli.v5_0.Helpers;
    using PcDmisShared;
    using PcDmisShared.Commands;
    using PcDmisShared.Properties;
    using System;
    using System.Linq;
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Data;
    using System.Windows.Input;
    using System.Windows.Interop;
    using System.Windows.Media.Imaging;
    using PcDmisViewModels;
    using System.Threading;
    using System.Windows.Threading;
    using Presentation;

    public partial class OVCWindowViewModel : ViewModelBase, IPcDmisViewModelWithHook, IDisposable
    { 
        /// <summary>
        /// Native counterpart that this view model hands out through getPresentationBase; it is
        /// disposed last in Dispose.
        /// </summary>
        private readonly OvcWindowNativeContainer nativeLayer;
        /// <summary>
        /// Disposed before nativeLayer in Dispose, even when the release steps before it throw.
        /// </summary>
        private readonly NativePropertyChangedContainer propertyChangedRegister;
        private BitmapSource bitMapImage;
        private RelayCommand laserStartStopCommand;
        private RelayCommand laserGuideOnCommand;
        private RelayCommand laserGuideOffCommand;
        private RelayCommand laserGuideDynamicCommand;
        private RelayCommand saveImageCommand;
        private RelayCommand increaseSizeCommand;
        private RelayCommand decreaseSizeCommand;
        private RelayCommand mouseEnterOnEllipse;
        private RelayCommand mouseEnterOnGrid;
        private double currentRotatedAngle;
        private string currentRotatedAngleText;
        private string unitOfLength;
        private string wdiNumberText;
        private ValueType bottomGridBorder;
        private double wdiNumber;
        private double snapShotWidth;
        private double snapShotHeight;
        private double minSliderValue;
        private string probeTip;
        private double fontSize;
        private WindowState isFullScreen;
        private double maxSliderValue;
        private double completeAngle;
        private double halfAngle;
        private double angleMultiplier;
        private int sliderValue;
        private bool isSliderChanged;
        private bool isGridLinesVisibile;
        private bool isSetAngle;
        private bool isBordersVisibile;
        private bool isArrowsVisibile;
        private bool isEllipsesVisibile;
        private bool isCommentControlsVisibile;
        private bool isSnapshotParams;
        private bool isExecutionControlVisibile;
        private string commentText;
        private bool isLaserToggleButtonChecked;
        private bool isGuideOff;
        private bool isGuideOn;
        private bool isGuideDynamic;
        private bool guideDynamicEnable;
        private bool isWDIToggleButtonChecked;
        private bool previousStateWDI;
        private bool previousDynamic;
        private bool isRotateToggleButtonChecked;
        private bool isRotateAngleEdited;
        private bool isProbeTipToggleButtonChecked;
        private FrameworkElement frameworkElement;
        private BindingExpression textBoxBinding;
        private TextBox textBox;
        private DispatcherTimer dispatcherTimer;
        private double sliderActualWidth;
        private bool isSnapExecution;
        private double adjustAngle;
        private bool isCloskWiseVisible;
        private bool isAntiClockWiseVisible;
        private DispatcherTimer rotationTimer;
        private RelayCommand okCommand;
        private RelayCommand cancelCommand;
        private RelayCommand<object> passParentCommand;
        private RelayCommand<object> mouseWheelCommand;
        private RelayCommand sliderValueChangeCommand;
        private RelayCommand sliderMouseLeftButtonDown;
        private RelayCommand sliderMouseUp;
        private RelayCommand<object> textLoadedCommand;
        private RelayCommand textLostFocusCommand;
        private RelayCommand textGotFocusCommand;
        private RelayCommand textChangedCommand;
        private RelayCommand commentTextGotFocusCommand;
        private RelayCommand commentTextLostFocusCommand;
        private RelayCommand<object> sliderSizeChangedCommand;
        private RelayCommand contentRenderedCommand;
        private RelayCommand previewMouseRightButtonDownCommand;

        /// <summary>
        /// Builds an image from the HBITMAP that the host passes in and shows it on the UI thread.
        /// The handle is passed on as is, with no palette, the full source rectangle and no size
        /// options. The image is frozen first so that the UI dispatcher can use it when this is
        /// called from another thread.
        /// </summary>
        unsafe public void setBitMapImageOVC(IntPtr* val)
        {
            BitmapSizeOptions BitmapSizeOptions = BitmapSizeOptions.FromEmptyOptions();
            Int32Rect sourceRect = Int32Rect.Empty;
            IntPtr intPtr = IntPtr.Zero;

            BitmapSource bitmapSource = System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(
               (IntPtr)val, intPtr, sourceRect, BitmapSizeOptions);

            // A frozen BitmapSource can be read from any thread. Without this, the BeginInvoke
            // below would hand the UI thread an object owned by the calling thread.
            bitmapSource.Freeze();

            // Send is the highest dispatcher priority, so the new snapshot takes effect before
            // other queued UI work. The call is asynchronous, so this method returns before the
            // image is shown.
            DispatcherHelper.UIDispatcher.BeginInvoke(new Action<BitmapSource>(setBitmapImage), DispatcherPriority.Send, bitmapSource);
            GC.KeepAlive(this);
        }

        /// <summary>
        /// Width and height are set before the image, so bindings that size the view from
        /// SnapShotWidth and SnapShotHeight already have the new values when BitMapImage changes. A
        /// null image leaves the current snapshot in place.
        /// </summary>
        public void setBitmapImage(BitmapSource bitmapSource)
        {
            if (bitmapSource != null)
            {
                this.SnapShotWidth = bitmapSource.Width;
                this.SnapShotHeight = bitmapSource.Height;
                this.BitMapImage = bitmapSource;
            }
        }

        /// <summary>
        /// Applies the whole settings set from the host. Guide codes are 0 off, 1 on and 2 dynamic,
        /// and any other code is treated as off.
        /// </summary>
        public void setAcquisitionParams(bool laserState, int laserGuide, double rotationAngle,
            bool wdiVisibility, bool angleVisibility, bool tipVisibility)
        {
            // Goes through the property, so a changed state runs the same toggle logic as the
            // laser button: WDI and dynamic guide state are saved or restored, GuideDynamicEnable
            // follows, the laser start or stop handler runs, and the change is raised.
            IsLaserToggleButtonChecked = laserState;
            // Goes through the property, so a value beyond plus or minus halfAngle is ignored, and
            // an accepted value is rounded to 0.1 and also moves the slider.
            CurrentRotatedAngle = rotationAngle;
            IsWDIToggleButtonChecked = wdiVisibility;
            IsRotateToggleButtonChecked = angleVisibility;
            IsProbeTipToggleButtonChecked = tipVisibility;

            switch (laserGuide)
            {
                case 0:
                    onLaserOffGuide();
                    break;
                case 1:
                    onLaserOnGuide();
                    break;
                case 2:
                    onLaserDynamicGuide();
                    break;
                default:
                    onLaserOffGuide();
                    break;
            }
        }

        /// <summary>
        /// Writes the current settings into caller-owned memory, using the same guide codes as
        /// setAcquisitionParams. Every pointer must be valid.
        /// </summary>
        public unsafe void getAcquistionParams(bool* laserState, int* laserGuide, double* rotationAngle,
            bool* wdiVisibility, bool* angleVisibility, bool* tipVisibility)
        {

            // If no guide flag is set, *laserGuide is left as the caller had it. getGuideStatus
            // returns 0 in that case instead.
            if(IsGuideOff)
                *laserGuide = 0;
            else if(IsGuideOn)
                *laserGuide = 1;
            else if(IsGuideDynamic)
                *laserGuide = 2;

            *laserState = IsLaserToggleButtonChecked;
            *rotationAngle = CurrentRotatedAngle;
            *wdiVisibility = IsWDIToggleButtonChecked;
            *angleVisibility = IsRotateToggleButtonChecked;
            *tipVisibility = IsProbeTipToggleButtonChecked;
        }

        /// <summary>
        /// Skips the setter when the value is unchanged, so the text is not rebuilt and no change
        /// is raised.
        /// </summary>
        public void setWdiNumber(double num)
        {
            if (this.WDINumber != num)
            {
                this.WDINumber = num;
            }
        }

        public double getWdiNumber()
        {
            return WDINumber;
        }

        #region Exposing to Native Code
        public void setLaserState(bool value)
        {
            IsLaserToggleButtonChecked = value;
        }

        /// <summary>
        /// isSetAngle is raised only while the property is assigned. It is cleared right away, so
        /// it marks only changes that come from the host.
        /// </summary>
        public void setRotationAngle(double angle)
        {
            this.isSetAngle = true;
            CurrentRotatedAngle = angle;
            this.isSetAngle = false;
        }

        public void setWDIStatus(bool value)
        {
            IsWDIToggleButtonChecked = value;
        }

        /// <summary>
        /// The pointer must point to a null-terminated 8-bit string. The string constructor reads
        /// it using the system default code page.
        /// </summary>
        unsafe public void setProbeName(sbyte* name)
        {
            this.ProbeTip = new string(name);
        }

        public void setCommentText(string value)
        {
            this.CommentText = value;
        }

        public string getCommentText()
        {
            return this.CommentText;
        }

        public bool getWDIStatus()
        {
            return IsWDIToggleButtonChecked;
        }

        public bool getAngleVisibility()
        {
            return IsRotateToggleButtonChecked;
        }

        public bool getProbeTipVisibility()
        {
            return IsProbeTipToggleButtonChecked;
        }

        public void setAngleVisibility(bool value)
        {
            IsRotateToggleButtonChecked = value;
        }

        public void setProbeTipVisibility(bool value)
        {
            IsProbeTipToggleButtonChecked = value;
        }

        /// <summary>
        /// When the comment controls are shown, the comment starts as the placeholder resource
        /// text. Hiding them leaves CommentText as it is.
        /// </summary>
        public void setMessageBoxControlsVisibility(bool value)
        {
            IsMessageBoxControlsVisibile = value;

            if (value)
            {
                this.CommentText = PcDmisShared.Properties.Resources.OVCComment;
            } 
            GC.KeepAlive(this);
        }

        /// <summary>
        /// Only stores the flag; nothing in this class reads it afterwards.
        /// </summary>
        public void setSnapshotParams(bool value)
        {
            this.isSnapshotParams = value;
        }

        public void setExecutionVisibility(bool value) {
            IsExecutionControlVisibile = value;
        }

        public double getRotationAngle()
        {
            return this.CurrentRotatedAngle;
        }

        public bool getLaserStatus()
        {
            return this.IsLaserToggleButtonChecked;
        }

        /// <summary>
        /// Guide codes are 0 off, 1 on and 2 dynamic. Off is checked first, and the method falls
        /// back to 0 when no flag is set.
        /// </summary>
        public int getGuideStatus()
        {
            if (this.IsGuideOff)
            {
                return 0;
            }
            else if (this.IsGuideOn)
            {
                return 1;
            }
            else if (this.IsGuideDynamic)
            {
                return 2;
            }

            return 0;
        }

        public double getFontSize()
        {
            return this.FontSize;
        }

        public void setFontSize(double fontSize)
        {
            this.FontSize = fontSize;
        }

        /// <summary>
        /// Maps the host's flag onto the WPF window state that the view binds to.
        /// </summary>
        public void setFullScreen(bool fullScreen)
        {
            if (fullScreen == true)
            {
                this.IsFullScreen = WindowState.Maximized;
            }
            else
            {
                this.IsFullScreen = WindowState.Normal;
            }
        }

        /// <summary>
        /// Once set, the flag stays set for the life of the object. While it is set,
        /// onContentRendered closes the window after the first render.
        /// </summary>
        public void setIsExecution()
        {
            this.isSnapExecution = true;
        }

        public bool getIsExecution()
        {
            return this.isSnapExecution;
        }

        #endregion

        #region Exposing properties to UI

        /// <summary>
        /// Image source of the snapshot loaded.
        /// </summary>
        public BitmapSource BitMapImage
        {
            get
            {
                return this.bitMapImage;
            }
            set
            {
                this.bitMapImage = value;
                this.RaisePropertyChanged("BitMapImage");
            }
        }

        /// <summary>
        /// Value of the WDI.
        /// </summary>
        public double WDINumber
        {
            get
            {
                return this.wdiNumber;
            }
            // Rebuilds the display text every time and raises only WDINumberText, never WDINumber.
            // Zero is shown as the not-applicable resource text. Any other value gets at most one
            // decimal, followed by unitOfLength. For example 12.34 with unit "mm" becomes
            // "12.3mm".
            set
            {
                this.wdiNumber = value;

                if (value == 0)
                {
                    this.wdiNumberText = PcDmisShared.Properties.Resources.OVCWDINotApplicable;
                }
                else
                {
                    this.wdiNumberText = string.Format("{0:0.#}", value) + unitOfLength;
                }

                this.RaisePropertyChanged("WDINumberText");
            }
        }

        /// <summary>
        /// It has the ascii value of the WDI.
        /// </summary>
        public string WDINumberText
        {
            get
            {
                return this.wdiNumberText;
            }
            // Assigning from outside changes only the field and raises no change. The bound text
            // is refreshed only through WDINumber.
            set
            {
                if (value != this.wdiNumberText)
                {
                    this.wdiNumberText = value;
                }
            }
        }

        /// <summary>
        /// Height of the snapshot.
        /// </summary>
        public double SnapShotHeight
        {
            get
            {
                return this.snapShotHeight;
            }
            set
            {
                this.snapShotHeight = value;
                this.RaisePropertyChanged("SnapShotHeight");
            }
        }

        /// <summary>
        /// Value that identifies the angle offset to be added or subtracted from the angle.
        /// </summary>
        public double AngleMultiplier
        {
            get
            {
                return this.angleMultiplier;
            }
            set
            {
                this.angleMultiplier = value;
                this.RaisePropertyChanged("AngleMultiplier");
            }
        }

        /// <summary>
        /// Width of the snapshot.
        /// </summary>
        public double SnapShotWidth
        {
            get
            {
                return this.snapShotWidth;
            }
            set
            {
                this.snapShotWidth = value;
                this.RaisePropertyChanged("SnapShotWidth");
            }
        }

        /// <summary>
        /// Angle to which the image is currently rotated.
        /// </summary>
        public double CurrentRotatedAngle
        {
            get
            {
                return this.currentRotatedAngle;
            }
            // Accepts only values within plus or minus halfAngle and keeps the previous angle
            // otherwise. The result is rounded to 0.1, and the text and the slider position follow
            // from it. The equality check is made on the raw value, before rounding.
            set
            {
                if (value != this.currentRotatedAngle)
                {
                    if (value > halfAngle || value < -halfAngle)
                    {
                        this.currentRotatedAngle = this.CurrentRotatedAngle;
                     }
                    else
                    {
                        this.currentRotatedAngle = value;
                    }
                    // Rounding happens after the range check, so a value just inside the limit can
                    // round onto the limit itself but never past it.
                    double roundedAngle = Math.Round(this.currentRotatedAngle, 1);
                    this.currentRotatedAngle = roundedAngle;
                    this.CurrentRotatedAngleText = Convert.ToString(roundedAngle);

                    // The slider step is the angle divided by angleMultiplier, truncated toward
                    // zero. For example, with a multiplier of 2, 7.5 gives step 3 and -7.5 gives
                    // step -3.
                    int sliderSetVal = (int)(this.CurrentRotatedAngle / this.angleMultiplier);
                    if (Math.Abs(sliderSetVal) > 0 && sliderSetVal != this.SliderValue)
                    {
                        // Raising IsRotateAngleEdited around the slider update stops the
                        // SliderValue setter from starting the thumb display timer. It also stops
                        // onSlideValueChange from writing the truncated step back as an angle,
                        // which would undo the fraction.
                        this.IsRotateAngleEdited = true;
                        this.SliderValue = sliderSetVal;
                    }
                    else if (sliderSetVal == 0)
                    {
                        this.IsRotateAngleEdited = true;
                        this.SliderValue = 0;
                    }
                    // The flag is always cleared here, so it is raised only for the duration of
                    // this setter.
                    if(IsRotateAngleEdited)
                    {
                        this.IsRotateAngleEdited = false;
                    }
                    this.RaisePropertyChanged("CurrentRotatedAngle");
                }
            }
        }

        /// <summary>
        /// Ascii value of the current rotated angle.
        /// </summary>
        public string CurrentRotatedAngleText
        {
            get
            {
                return this.currentRotatedAngleText;
            }
            // Text typed in the angle box. Text that parses to zero and is not exactly "0" or "-"
            // is rejected, and the previous text is kept; that covers both text that fails to
            // parse and text like "0.0". Empty or blank text becomes "0". A lone "-" is stored so
            // a negative number can be typed, but it is not converted.
            set
            {
                if (value != this.currentRotatedAngleText)
                {
                    double checkFloat;
                    double.TryParse(value, out checkFloat);
                    if (value != "0" && checkFloat == 0 && value != "-")
                    {
                        value = this.currentRotatedAngleText;
                    }

                    if (!string.IsNullOrEmpty(value) && !string.IsNullOrWhiteSpace(value))
                    {
                        this.currentRotatedAngleText = value;
                    }
                    else
                    {
                        this.currentRotatedAngleText = "0";
                    }

                    if (this.currentRotatedAngleText != "-")
                    {
                        // Round trip through CurrentRotatedAngle, which may reject or round the
                        // value. UpdateTarget then pushes the final text back into the box, so the
                        // box never keeps an angle that was not applied.
                        this.CurrentRotatedAngle = Convert.ToDouble(this.currentRotatedAngleText);
                        this.textBoxBinding?.UpdateTarget();
                    }
                }
                GC.KeepAlive(this);
            }
        }

        /// <summary>
        /// The current value that the slider is set to. Angle rounds of to 0.1
        /// </summary>
        public int SliderValue
        {
            get
            {
                return this.sliderValue;
            }
            // Values outside MinSliderValue to MaxSliderValue keep the previous step. When the
            // change comes from the user and the grid lines are not already shown, the thumb
            // decorations are shown, and the timer hides them again later.
            set
            {
                if ((double)value > this.maxSliderValue || (double)value < this.minSliderValue)
                {
                    value = this.sliderValue;
                }
                this.sliderValue = value;

                if (!IsGridLinesVisibile && !IsRotateAngleEdited)
                {
                    this.onSlideLeftButtonDown();
                    // dispatcherTimer must already be created before the first user change,
                    // because it is started here without a null check.
                    this.dispatcherTimer.Start();
                }

                this.RaisePropertyChanged("SliderValue");
            }
        }

        /// <summary>
        /// Minimum value of the slider.
        /// </summary>
        public double MinSliderValue
        { 
            get
            { 
              return this.minSliderValue;
            } 
            set
            {
                if (this.minSliderValue != value)
                {
                    this.minSliderValue = value;
                    this.RaisePropertyChanged("MinSliderValue");
                }
            }  
        }

        /// <summary>
        /// Maximum value of the slider.
        /// </summary>
        public double MaxSliderValue
        {
            get
            {
                return this.maxSliderValue;
            }
            set
            {
                if (this.maxSliderValue != value)
                {
                    this.maxSliderValue = value;
                    this.RaisePropertyChanged("MaxSliderValue");
                }
            }
        }

        /// <summary>
        /// True if slider interval lines need to be visible.
        /// </summary>
        public bool IsGridLinesVisibile
        {
            get
            {
                return this.isGridLinesVisibile;
            }
            set
            {
                this.isGridLinesVisibile = value;
                this.RaisePropertyChanged("IsGridLinesVisibile");
            }
        }

        /// <summary>
        /// True if slider borders text need to be visible.
        /// </summary>
        public bool IsBordersVisibile
        {
            get
            {
                return this.isBordersVisibile;
            }
            set
            {
                this.isBordersVisibile = value;
                this.RaisePropertyChanged("IsBordersVisibile");
            }
        }

        /// <summary>
        /// True if slider interval text need to be visible.
        /// </summary>
        public bool IsArrowsVisibile
        {
            get
            {
                return this.isArrowsVisibile;
            }
            set
            {
                this.isArrowsVisibile = value;
                this.RaisePropertyChanged("IsArrowsVisibile");
            }
        }

        /// <summary>
        /// True if slider ellipses need to be visible.
        /// </summary>
        public bool IsEllipsesVisibile
        {
            get
            {
                return this.isEllipsesVisibile;
            }
            set
            {
                this.isEllipsesVisibile = value;
                this.RaisePropertyChanged("IsEllipsesVisibile");
            }
        }

        /// <summary>
        /// True if slider is being dragged.
        /// </summary>
        public bool IsSliderChanged
        {
            get
            {
                return this.isSliderChanged;
            }
            set
            {
                this.isSliderChanged = value;
                this.RaisePropertyChanged("IsSliderChanged");
            }
        }

        /// <summary>
        /// True if anything other than a snapshot needs to be executed.
        /// </summary>
        public bool IsMessageBoxControlsVisibile
        {
            get
            {
                return this.isCommentControlsVisibile;
            }
            // Backing field is isCommentControlsVisibile, even though the property name differs.
            set
            {
                this.isCommentControlsVisibile = value;
                this.RaisePropertyChanged("IsMessageBoxControlsVisibile");
            }
        }

        /// <summary>
        /// True if when program in execution mode.
        /// </summary>
        public bool IsExecutionControlVisibile
        {
            get
            {
                return this.isExecutionControlVisibile;
            }
            set
            {
                this.isExecutionControlVisibile = value;
                this.RaisePropertyChanged("IsExecutionControlVisibile");
            }
        }

        /// <summary>
        /// OVC comment.
        /// </summary>
        public string CommentText
        {
            get
            {
                return this.commentText;
            }
            set
            {
                this.commentText = value;
                this.RaisePropertyChanged("CommentText");
            }
        }

        /// <summary>
        /// True if WDI Value needs to be shown.
        /// </summary>
        public bool IsWDIToggleButtonChecked
        {
            get
            {
                return this.isWDIToggleButtonChecked;
            }
            // Turning the WDI display on also runs onWdiNumber. Turning it off only updates the
            // flag.
            set
            {
                this.isWDIToggleButtonChecked = value;

                if (value)
                {
#if NATIVE_HOST // left out: the laser, WDI and probe-tip requests go to the host's native OVC logic
                    onWdiNumber();
#endif
                }
                this.RaisePropertyChanged("IsWDIToggleButtonChecked");
            }
        }

        /// <summary>
        /// True if angle value needs to be shown on the ovc.
        /// </summary>
        public bool IsRotateToggleButtonChecked
        {
            get
            {
                return this.isRotateToggleButtonChecked;
            }
            set
            {
                this.isRotateToggleButtonChecked = value;
                this.RaisePropertyChanged("IsRotateToggleButtonChecked");
            }
        }

        /// <summary>
        /// True if angle is edited.
        /// </summary>
        public bool IsRotateAngleEdited
        {
            get
            {
                return this.isRotateAngleEdited;
            }
            set
            {
                this.isRotateAngleEdited = value;
                this.RaisePropertyChanged("IsRotateAngleEdited");
            }
        }

        /// <summary>
        /// True if Probe tip is shown.
        /// </summary>
        public bool IsProbeTipToggleButtonChecked
        {
            get
            {
                return this.isProbeTipToggleButtonChecked;
            }
            // Turning the probe tip display on also runs onProbeTip. Turning it off only updates
            // the flag.
            set
            {
                this.isProbeTipToggleButtonChecked = value;

                if (value)
                {
#if NATIVE_HOST // left out: the laser, WDI and probe-tip requests go to the host's native OVC logic
                    onProbeTip();
#endif
                }
                this.RaisePropertyChanged("IsProbeTipToggleButtonChecked");
            }
        }

        /// <summary>
        /// Slider's actual width.
        /// </summary>
        public double SliderActualWidth
        {
            get
            {
                return this.sliderActualWidth;
            }
            set
            {
                this.sliderActualWidth = value;
                this.RaisePropertyChanged("SliderActualWidth");
            }
        }

        /// <summary>
        /// To Start or stop the laser.
        /// </summary>
        public bool IsLaserToggleButtonChecked
        {
            get
            {
                return this.isLaserToggleButtonChecked;
            }

            // Turning the laser off remembers whether the WDI display and the dynamic guide were
            // active. It hides the WDI display, drops the guide from dynamic to on and disables
            // the dynamic option. Turning the laser back on restores what was remembered and
            // enables the dynamic option again. onLaserStartStop runs only after all of these
            // states are settled.
            set
            {
                if (isLaserToggleButtonChecked != value)
                {
                    isLaserToggleButtonChecked = value;

                    if (!value)
                    {
                        if (IsWDIToggleButtonChecked)
                        {
                            previousStateWDI = true;
                            // Dynamic guide and the WDI reading both depend on the laser, so they
                            // are switched off together with it.
                            IsWDIToggleButtonChecked = false;
                        }

                        if (IsGuideDynamic)
                        {
                            this.previousDynamic = true;
                            onLaserOnGuide();
                        }

                        this.GuideDynamicEnable = false;
                    }
                    else
                    {
                        // Each remembered flag is cleared before it is restored, so a later
                        // switch-off records the state afresh.
                        if (previousStateWDI)
                        {
                            previousStateWDI = false;
                            IsWDIToggleButtonChecked = true;
                        }

                        if (this.previousDynamic)
                        {
                            this.previousDynamic = false;
                            this.onLaserDynamicGuide();
                        }

                        this.GuideDynamicEnable = true;
                    }
#if NATIVE_HOST // left out: the laser, WDI and probe-tip requests go to the host's native OVC logic
                    onLaserStartStop();
#endif
                    this.RaisePropertyChanged("IsLaserToggleButtonChecked");
                }
            }
        }

        /// <summary>
        /// True if the laser guide off.
        /// </summary>
        public bool IsGuideOff
        {
            get
            {
                return this.isGuideOff;
            }
            set
            {
                if (this.isGuideOff != value)
                {
                    this.isGuideOff = value;
                    this.RaisePropertyChanged("IsGuideOff");
                }
            }
        }

        /// <summary>
        /// True if the laser guide can.
        /// </summary>
        public bool IsGuideOn
        {
            get
            {
                return this.isGuideOn;
            }
            set
            {
                if (this.isGuideOn != value)
                {
                    this.isGuideOn = value;
                    this.RaisePropertyChanged("IsGuideOn");
                }
            }
        }

        /// <summary>
        /// True if the laser guide is dynamic.
        /// </summary>
        public bool IsGuideDynamic
        {
            get
            {
                return this.isGuideDynamic;
            }
            set
            {
                if (this.isGuideDynamic != value)
                {
                    this.isGuideDynamic = value;
                    this.RaisePropertyChanged("IsGuideDynamic");
                }
            }
        }

        /// <summary>
        /// True if laser is turned on.
        /// </summary>
        public bool GuideDynamicEnable
        {
            get
            {
                return this.guideDynamicEnable;
            }
            set
            {
                if (this.guideDynamicEnable != value)
                {
                    this.guideDynamicEnable = value;
                    this.RaisePropertyChanged("GuideDynamicEnable");
                }
            }
        }

        /// <summary>
        /// Active probe tip ascii.
        /// </summary>
        public string ProbeTip
        {
            get
            {
                return this.probeTip;
            }
            set
            {
                this.probeTip = value;
                this.RaisePropertyChanged("ProbeTip");
            }
        }

        /// <summary>
        /// Font size of the text currently in display.
        /// </summary>
        public double FontSize
        {
            get
            {
                return this.fontSize;
            }

            set
            {
                this.fontSize = value;
                this.RaisePropertyChanged("FontSize");
            }
        }

        /// <summary>
        /// The current mode of the window.
        /// </summary>
        public WindowState IsFullScreen
        {
            get 
            {
                return this.isFullScreen;
            }
            set
            {
                this.isFullScreen = value;
                this.RaisePropertyChanged("IsFullScreen");
            }
        }

        /// <summary>
        ///  True if clockwise rotation button  is clicked.
        /// </summary>
        public bool IsClockWiseVisible 
        {
            get
            {
                return this.isCloskWiseVisible;
            }
            set
            {
                this.isCloskWiseVisible = value;
                this.RaisePropertyChanged("IsClockWiseVisible");
            }
        }

        /// <summary>
        /// True if anticlockwise rotation button is clicked.
        /// </summary>
        public bool IsAntiClockWiseVisible
        {
            get
            {
                return this.isAntiClockWiseVisible;
            }
            set
            {
                this.isAntiClockWiseVisible = value;
                this.RaisePropertyChanged("IsAntiClockWiseVisible");
            }
        }

        /// <summary>
        /// Variable that holds the function defined in CS and calls C++.
        /// </summary>
        public virtual Action CloseWindow { get; set; }

        /// <summary>
        /// The unmanaged pointer to the object that holds all the commands exposed to C#.
        /// </summary>
        public unsafe virtual Presentation.PcDmisPresentationLayerBase* getPresentationBase()
        {
            return (Presentation.PcDmisPresentationLayerBase*)nativeLayer.GetNativePointer();
        }

        /// <summary>
        /// Window-message hook that handles no messages; it always returns zero.
        /// </summary>
        public virtual IntPtr hwndSourceHook(int msg, IntPtr wParam, IntPtr lParam)
        {
            IntPtr result = new IntPtr(0);
            GC.KeepAlive(this);
            return result;
        }
        #endregion

        #region Exposing commands to UI

        /// <summary>
        /// Property encapsulating the command to parent border id passed as a parameter
        /// </summary>
        public virtual RelayCommand<object> GetParentControlCommand
        {
            get
            {
                return this.passParentCommand;
            }
        }

        public virtual RelayCommand SliderValueChangeCommand
        {
            get
            {
                return this.sliderValueChangeCommand;
            }
        }

        public virtual RelayCommand SliderMouseLeftButtonDown
        {
            get
            {
                return this.sliderMouseLeftButtonDown;
            }
        }

        public virtual RelayCommand SliderMouseUp
        {
            get
            {
                return this.sliderMouseUp;
            }
        }

        public virtual RelayCommand<object> TextLoadedCommand
        {
            get
            {
                return this.textLoadedCommand;
            }
        }

        public virtual RelayCommand TextChangedCommand
        {
            get
            {
                return this.textChangedCommand;
            }
        }

        public virtual RelayCommand TextLostFocusCommand
        {
            get
            {
                return this.textLostFocusCommand;
            }
        }

        public virtual RelayCommand TextGotFocusCommand
        {
            get
            {
                return this.textGotFocusCommand;
            }
        }

        public virtual RelayCommand CommentTextGotFocusCommand
        {
            get
            {
                return this.commentTextGotFocusCommand;
            }
        }

        public virtual RelayCommand CommentTextLostFocusCommand
        {
            get
            {
                return this.commentTextLostFocusCommand;
            }
        }

        public virtual RelayCommand<object> MouseWheelCommand
        {
            get
            {
                return this.mouseWheelCommand;
            }
        }

        public virtual RelayCommand<object> SliderSizeChangedCommand
        {
            get
            {
                return this.sliderSizeChangedCommand;
            }
        }

        /// <summary>
        /// Property encapsulating the Cancel command
        /// </summary>
        public virtual RelayCommand CancelCommand
        {
            get
            {
                return this.cancelCommand;
            }
        }

        /// <summary>
        /// Property encapsulating the Ok command.
        /// </summary>
        public virtual RelayCommand OkCommand
        {
            get
            {
                return this.okCommand;
            }
        }

        /// <summary>
        /// Property encapsulating the command to start/stop the laser.
        /// </summary>
        public virtual RelayCommand LaserStartStopCommand
        {
            get
            {
                return this.laserStartStopCommand;
            }
        }

        /// <summary>
        /// Returns the same command as LaserStartStopCommand.
        /// </summary>
        public virtual RelayCommand LaserGuideCommand
        {
            get
            {
                return this.laserStartStopCommand;
            }
        }

        /// <summary>
        /// Property encapsulating the Save Image command.
        /// </summary>
        public virtual RelayCommand SaveImageCommand
        {
            get
            {
                return this.saveImageCommand;
            }
        }
        public virtual RelayCommand LaserGuideOffCommand
        {
            get
            {
                return this.laserGuideOffCommand;
            }
        }

        public virtual RelayCommand LaserGuideOnCommand
        {
            get
            {
                return this.laserGuideOnCommand;
            }
        }

        public virtual RelayCommand LaserGuideDynamicCommand
        {
            get
            {
                return this.laserGuideDynamicCommand;
            }
        }

        public virtual RelayCommand IncreaseSize
        {
            get
            {
                return this.increaseSizeCommand;
            }
        }

        public virtual RelayCommand DecreaseSize
        {
            get
            {
                return this.decreaseSizeCommand;
            }
        }

        public virtual RelayCommand MouseEnterOnEllipse
        {
            get
            {
                return this.mouseEnterOnEllipse;
            }
        }

        public virtual RelayCommand MouseEnterOnGrid
        {
            get
            {
                return this.mouseEnterOnGrid;
            }
        }
        public virtual RelayCommand ContentRenderedCommand
        {
            get
            {
                return this.contentRenderedCommand;
            }
        }

        public virtual RelayCommand PreviewMouseRightButtonDownCommand
        {
            get
            {
                return this.previewMouseRightButtonDownCommand;
            }
        }
        #endregion

        #region Command handlers

        public void onIncreaseSize()
        {
            this.FontSize += 1;
        }

        public void onDecreaseSize()
        {
            this.FontSize -= 1;
        }

        /// <summary>
        /// The hard cast throws for anything that is not a Border, so the null check only covers a
        /// null argument.
        /// </summary>
        public void onParent(object uiControl)
        {
            Border border = (Border)uiControl;
            if (border != null)
            {
                this.frameworkElement = border;
            }
        }

        /// <summary>
        /// Runs only for slider moves made by the user. Changes pushed from CurrentRotatedAngle
        /// raise IsRotateAngleEdited so that they are not fed back here. The angle is the step
        /// times angleMultiplier, and the property then clamps and rounds it.
        /// </summary>
        public void onSlideValueChange()
        {
            if (!this.IsRotateAngleEdited)
            {
                CurrentRotatedAngle = (this.SliderValue == 0) ? 0 : angleMultiplier * this.SliderValue;
            }
        }

        /// <summary>
        /// Grid lines are shown only for a plain slider drag. While a rotation arrow from the
        /// right-click snap is showing, they stay hidden.
        /// </summary>
        public void onSlideLeftButtonDown()
        {
            if (!IsAntiClockWiseVisible && !IsClockWiseVisible)
            {
                this.IsGridLinesVisibile = true;
            }
            else
            {
                this.IsGridLinesVisibile = false;
            }
            this.IsSliderChanged = true;

            this.IsBordersVisibile = true;
            this.IsEllipsesVisibile = false;
            this.IsArrowsVisibile = true;
        }

        public void onSlideMouseUp()
        {
            this.IsGridLinesVisibile = false;
            this.IsSliderChanged = false;

            this.IsBordersVisibile = false;
            this.IsEllipsesVisibile = false;
            this.IsArrowsVisibile = false;
        }

        /// <summary>
        /// Keeps the angle box and its Text binding, so CurrentRotatedAngleText can push corrected
        /// text back into the box later. UpdateSource sends the box text to the view model first,
        /// and UpdateTarget then shows the value that was accepted.
        /// </summary>
        public void onTextLoaded(object uiControl)
        {
            TextBox textBox = (TextBox)uiControl;
            this.textBox = textBox;
            var textBinding = textBox?.GetBindingExpression(TextBox.TextProperty);
            this.textBoxBinding = textBinding;
            textBinding?.UpdateSource();
            textBoxBinding?.UpdateTarget();
            GC.KeepAlive(this);
        }

        /// <summary>
        /// Sends every keystroke to CurrentRotatedAngleText and immediately shows what it accepted.
        /// Rejected input is therefore replaced by the last valid text as it is typed.
        /// </summary>
        public void onTextChanged()
        {
            this.textBoxBinding?.UpdateSource();
            this.textBoxBinding?.UpdateTarget();
            GC.KeepAlive(this);
        }

        public void onTextLostFocus()
        {
            this.IsGridLinesVisibile = false;
            this.IsSliderChanged = false;

            this.IsBordersVisibile = false;
            this.IsEllipsesVisibile = false;
            this.IsArrowsVisibile = false;
        }

        /// <summary>
        /// Slider decorations are not shown while in execution mode.
        /// </summary>
        public void onTextGotFocus()
        {
            if (!this.IsExecutionControlVisibile)
            {
                this.IsGridLinesVisibile = true;
                this.IsSliderChanged = true;

                this.IsBordersVisibile = true;
                this.IsArrowsVisibile = true;
                this.IsEllipsesVisibile = false;
            }
        }

        public void onEllipseMouseEnter()
        {
            this.IsBordersVisibile = true;
            this.IsEllipsesVisibile = false;
            this.IsArrowsVisibile = true;
        }

        public void onGridMouseEnter()
        {
            this.IsBordersVisibile = true;
            this.IsArrowsVisibile = false;
            this.IsEllipsesVisibile = true;
        }

        public void CollapseThumb()
        {
            this.IsBordersVisibile = false;
            this.IsArrowsVisibile = false;
            this.IsEllipsesVisibile = false;
            this.IsSliderChanged = false;
            this.IsGridLinesVisibile = false;
        }

        /// <summary>
        /// Clears the placeholder when the box gets focus, so the operator types over it. A single
        /// space is used instead of an empty string, and onCommentTextLostFocus treats it as blank,
        /// so leaving the box without typing brings the placeholder back.
        /// </summary>
        public void onCommentTextGotFocus()
        {
            if (!string.IsNullOrEmpty(this.CommentText))
            {
                string currentText = this.CommentText;
                string defaultText = PcDmisShared.Properties.Resources.OVCComment;
                if (currentText.Equals(defaultText))
                {
                    this.CommentText = " ";
                }
            }
        }

        public void onCommentTextLostFocus()
        {
            if (string.IsNullOrEmpty(this.CommentText) || string.IsNullOrWhiteSpace(this.CommentText))
            {
                this.CommentText = PcDmisShared.Properties.Resources.OVCComment;
            }
            GC.KeepAlive(this);
        }

        /// <summary>
        /// Truncates *multiplier to a whole number, then lowers it until half of completeAngle
        /// divided by (intervalValue times multiplier) is a multiple of 2.5. A multiplier that
        /// reaches 2 becomes 1.5 and stops. For example, with completeAngle 360, interval 10 and
        /// multiplier 3.7: 3 gives 180/30 = 6, which is not a multiple of 2.5, so 2 is tried and
        /// becomes 1.5.
        /// </summary>
        public unsafe void setIntervalMultiplier(int intervalValue, double* multiplier)
        {
            // The truncation happens on every recursive call, but values are already whole after
            // the first one, so it changes only the initial input.
            double checkValue = (double)((int)*multiplier);
            *multiplier = checkValue;

            // Ends the recursion. Without this stop, the decrement would reach 0, divide by zero
            // and never match the test.
            if ((int)checkValue == 2)
            {
                *multiplier = 1.5;
            }
            else if (((this.completeAngle * 0.5) / (intervalValue * checkValue)) % 2.5 != 0)
            {
                *multiplier = checkValue - 1;
                this.setIntervalMultiplier(intervalValue, multiplier);
            }
        }

        /// <summary>
        /// The angle changes by one degree per wheel notch, and only while Control alone is held.
        /// The property rejects steps past plus or minus halfAngle.
        /// </summary>
        public void onMouseWheel(object mouseEventArgs)
        {
            if(Keyboard.Modifiers == ModifierKeys.Control)
            {
                MouseWheelEventArgs eventArgs = (MouseWheelEventArgs)mouseEventArgs;

                if (eventArgs.Delta > 0)
                {
                    this.CurrentRotatedAngle += 1;
                }
                else if (eventArgs.Delta < 0)
                {
                    this.CurrentRotatedAngle -= 1;
                }
            }
            else
            {
                GC.KeepAlive(this);
            }
        }

        /// <summary>
        /// Sets up the intervals again only on the first size report, or when the width changes by
        /// more than halfAngle. Smaller resize jitter is ignored.
        /// </summary>
        public void onSliderSizeChanged(object sliderWidth)
        {
            double changedWidth = (double)sliderWidth;

            if (this.SliderActualWidth == 0 || (Math.Abs(this.SliderActualWidth - changedWidth)) > (halfAngle))
            {
                this.SetupSliderIntervals(changedWidth);
            }
        }

        /// <summary>
        /// Hides the slider decorations once the display period ends. The timer is stopped, so each
        /// Start shows them for a single period.
        /// </summary>
        public void dispatcherTimer_Tick(object sender, EventArgs e)
        {
            this.onSlideMouseUp();
            this.dispatcherTimer.Stop();
            GC.KeepAlive(this);
        }

        /// <summary>
        /// Clears whichever rotation arrow is showing, then stops, so each rotation shows its arrow
        /// for a single timer period.
        /// </summary>
        public void rotationTimer_Tick(object sender, EventArgs e)
        {
            if (this.isCloskWiseVisible)
            {
                this.IsClockWiseVisible = false;
            }

            if (this.isAntiClockWiseVisible)
            {
                this.IsAntiClockWiseVisible = false;
            }

            this.rotationTimer.Stop();
            GC.KeepAlive(this);
        }

        /// <summary>
        /// In snapshot execution the window only needs to appear once. After a short pause on the
        /// UI thread it closes through the cancel path.
        /// </summary>
        public void onContentRendered()
        {
            if (this.isSnapExecution)
            {
                Thread.Sleep(100);
                onCancel();
            }
        }

        /// <summary>
        /// A right click snaps the angle to a multiple of adjustAngle and shows the matching
        /// rotation arrow. For example, with adjustAngle 15: 30 goes to 45, 20 goes back to 15, and
        /// 25 goes on to 30. At exactly halfAngle it wraps to adjustAngle minus halfAngle.
        /// </summary>
        public void onPreviewMouseRightButtonDown()
        {
            double halfAdjustAngle = (this.adjustAngle * 0.5);
            // Truncates toward zero, so for negative angles it names the multiple nearer to zero.
            // For example, -20 with adjustAngle 15 gives -1.
            int dividedAngle = (int)(this.CurrentRotatedAngle / this.adjustAngle);

            // When the angle is already on a multiple, it steps one multiple clockwise.
            if (this.CurrentRotatedAngle % this.adjustAngle == 0)
            {
                this.clockWiseRotation();
                if (this.CurrentRotatedAngle == this.halfAngle)
                {
                    this.CurrentRotatedAngle = (this.adjustAngle - this.halfAngle);
                }
                else
                {
                    this.CurrentRotatedAngle = (this.CurrentRotatedAngle + this.adjustAngle);
                }
            }
            else if ((this.currentRotatedAngle % this.adjustAngle) <= halfAdjustAngle)
            {
                // Angles from minus to plus half a step snap to 0. Lower negative angles choose
                // between the nearer multiple and the one below it.
                if (this.CurrentRotatedAngle <= halfAdjustAngle)
                {
                    if (this.CurrentRotatedAngle <= -halfAdjustAngle)
                    {
                        if (((-this.CurrentRotatedAngle) >= (halfAdjustAngle - (this.adjustAngle * dividedAngle))))
                        {
                            this.antiClockWiseRotation();
                            this.CurrentRotatedAngle = (this.adjustAngle * (dividedAngle - 1));
                        }
                        else
                        {
                            this.clockWiseRotation();
                            this.CurrentRotatedAngle = (this.adjustAngle * dividedAngle);
                        }
                    }
                    else
                    {
                        
                        if (this.CurrentRotatedAngle >= 0)
                        {
                            this.antiClockWiseRotation();
                        }
                        else
                        {
                            this.clockWiseRotation();
                        }
                        this.CurrentRotatedAngle = 0;
                    }
                }
                else
                {
                    this.antiClockWiseRotation();
                    this.CurrentRotatedAngle = (this.adjustAngle * dividedAngle);
                }
            }
            else if ((this.CurrentRotatedAngle % this.adjustAngle) >= halfAdjustAngle)
            {
                this.clockWiseRotation();
                if (dividedAngle == 0)
                {
                    this.CurrentRotatedAngle = this.adjustAngle;
                }
                else
                {
                    this.CurrentRotatedAngle = (this.adjustAngle * (dividedAngle + 1));
                }
            }
        }
        
        /// <summary>
        /// The two arrows are mutually exclusive. Both timers are restarted, so the slider
        /// decorations and the arrow hide after their own periods.
        /// </summary>
        public void clockWiseRotation()
        {
            if (this.IsAntiClockWiseVisible)
            {
                this.IsAntiClockWiseVisible = false;
            }
            
            this.IsClockWiseVisible = true;
            this.onSlideLeftButtonDown();
            this.dispatcherTimer.Start();
            this.rotationTimer.Start();
            GC.KeepAlive(this);
        }

        public void antiClockWiseRotation()
        {
            if (this.IsClockWiseVisible)
            {
                this.IsClockWiseVisible = false;
            }
            this.IsAntiClockWiseVisible = true;
            this.onSlideLeftButtonDown();
            this.dispatcherTimer.Start();
            this.rotationTimer.Start();
            GC.KeepAlive(this);
        }
        #endregion

        #region Disposing

        public void ReleaseManagedState()
        {
        }

        /// <summary>
        /// Releases in a fixed order: managed state first, then the property-change registration,
        /// then the native layer. Nested finally blocks make sure a failure in one step still lets
        /// the later steps run.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {
                try
                {
                    this.ReleaseManagedState();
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

        public void Dispose()
        {
            this.Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
        #endregion
    }
}
