using System;
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;
using System.Windows;

namespace Expression.Blend.SampleData.MovePointSampleData
{
    /// <summary>
    /// MovePointControl Property variables
    /// </summary>
    [SuppressMessage("StyleCop.CSharp.OrderingRules",
    "SA1201:ElementsMustAppearInTheCorrectOrder",
    Justification = "Proprties are made of 2 pieces each depending on the other")]
    public class MovePointSampleData : INotifyPropertyChanged
    {
        #region Properties

        /// <summary>
        /// Move Point Sample Data
        /// </summary>
        #pragma warning disable 67
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// OnPropertyChanged
        /// </summary>
        /// <param name="propertyName"></param>
        protected virtual void OnPropertyChanged(string propertyName)
        {
            // The null check skips raising the event when no binding has subscribed.
            if (this.PropertyChanged != null)
            {
                this.PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }

        /// <summary>
        /// MovePointSampleData Loader
        /// </summary>
        public MovePointSampleData()
        {
            try
            {
                // Loads the sample values from the XAML resource into this instance for use at
                // design time.
                Uri resourceLocater = new Uri("/PcDmisViews;component/SampleData/MovePointSampleData/MovePointSampleData.xaml", System.UriKind.RelativeOrAbsolute);
                Application.LoadComponent(this, resourceLocater);
            }
            catch (Exception)
            {// This catch is needed until binding to these are figured out.  Currently they have not been completed.  This locater doesnt exist.
            }
        }

        /// <summary>
        /// StoreMove
        /// </summary>
        private bool _StoreMove;

        /// <summary>
        /// StoreMove property variable
        /// </summary>
        public bool StoreMove
        {
            get
            {
                return this._StoreMove;
            }

            set
            {
                // Each setter raises PropertyChanged only when the value really changes, so
                // assigning the same value does not refresh bindings.
                if (this._StoreMove != value)
                {
                    this._StoreMove = value;
                    this.OnPropertyChanged("StoreMove");
                }
            }
        }

        /// <summary>
        /// X value of point to be moved
        /// </summary>
        private double _X;

        /// <summary>
        /// X value of point to be moved property variable
        /// </summary>
        public double X
        {
            get
            {
                return this._X;
            }

            set
            {
                // Doubles are compared with != here, so NaN never equals itself and assigning NaN
                // always raises the notification.
                if (this._X != value)
                {
                    this._X = value;
                    this.OnPropertyChanged("X");
                }
            }
        }

        /// <summary>
        /// Y value of point to be moved
        /// </summary>
        private double _Y;

        /// <summary>
        /// Y value of point to be moved property variable
        /// </summary>
        public double Y
        {
            get
            {
                return this._Y;
            }

            set
            {
                if (this._Y != value)
                {
                    this._Y = value;
                    this.OnPropertyChanged("Y");
                }
            }
        }

        /// <summary>
        /// Z value of point to be moved
        /// </summary>
        private double _Z;

        /// <summary>
        /// Z value of point to be moved property variable
        /// </summary>
        public double Z
        {
            get
            {
                return this._Z;
            }

            set
            {
                if (this._Z != value)
                {
                    this._Z = value;
                    this.OnPropertyChanged("Z");
                }
            }
        }

        /// <summary>
        /// InEditMode to know if the user is editing a DECISSION TEXT BOX
        /// </summary>
        private bool _InEditMode;

        /// <summary>
        /// InEditMode property variable
        /// </summary>
        public bool InEditMode
        {
            get
            {
                return this._InEditMode;
            }

            set
            {
                if (this._InEditMode != value)
                {
                    this._InEditMode = value;
                    this.OnPropertyChanged("InEditMode");
                }
            }
        }

        /// <summary>
        /// Offset value in the text box
        /// </summary>
        private double _Offset;

        /// <summary>
        /// Offset value in the text box property variable
        /// </summary>
        public double Offset
        {
            get
            {
                return this._Offset;
            }

            set
            {
                if (this._Offset != value)
                {
                    this._Offset = value;
                    this.OnPropertyChanged("Offset");
                }
            }
        }

        /// <summary>
        /// OffsetFromCAD is drivent by UI check box
        /// </summary>
        private bool _OffsetFromCAD;

        /// <summary>
        /// OffsetFromCAD UI check box property variable
        /// </summary>
        public bool OffsetFromCAD
        {
            get
            {
                return this._OffsetFromCAD;
            }

            set
            {
                if (this._OffsetFromCAD != value)
                {
                    this._OffsetFromCAD = value;
                    this.OnPropertyChanged("OffsetFromCAD");
                }
            }
        }

        /// <summary>
        /// OkToMove UI Check Box
        /// </summary>
        private bool _OkToMove;

        /// <summary>
        /// OkToMove property.  On Property change it will update the UI.
        /// </summary>
        public bool OkToMove
        {
            get
            {
                return this._OkToMove;
            }

            set
            {
                if (this._OkToMove != value)
                {
                    this._OkToMove = value;
                    this.OnPropertyChanged("OkToMove");
                }
            }
        }

        /// <summary>
        /// LearnDuringExecuton to track if this checkbox was toggled
        /// </summary>
        private bool _LearnDuringExecuton;

        /// <summary>
        /// LearnDuringExecuton property changed. On Property change it will update the UI.
        /// </summary>
        public bool LearnDuringExecuton
        {
            get
            {
                return this._LearnDuringExecuton;
            }

            set
            {
                if (this._LearnDuringExecuton != value)
                {
                    this._LearnDuringExecuton = value;
                    this.OnPropertyChanged("LearnDuringExecuton");
                }
            }
        }
        #endregion
    }
}
