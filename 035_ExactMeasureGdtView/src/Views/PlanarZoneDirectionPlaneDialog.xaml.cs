/*
 * Backs a dialog that collects the direction of a planar tolerance zone as three text components,
 * I, J and K. For a PlanarZone, choosing PLANAR_X, PLANAR_Y or PLANAR_Z overwrites the components
 * with the matching unit vector. For any other zone type the axis resets to PLANAR_X and the
 * components keep the values entered. The OK command sends an axis code and the three strings to
 * ExactMeasureGdtViewService.Instance, and it can run only while all three components are
 * non-blank.
 */
using DimensionSharedViews.Helpers;
using DimensionSharedViews.Models;
using Cannoli.v4_0.Commands;
using System;
using System.Windows;
using System.Windows.Controls;

namespace ExactMeasureGdtView.Views
{
    /// <summary>
    /// PlanarZoneDirectionDialog View Model.
    /// </summary>
    public class PlanarZoneDirectionViewModel : Cannoli.v4_0.Base.NotifyPropertyViewModel
    {
        /// <summary>
        /// Constructor.
        /// </summary>
        public PlanarZoneDirectionViewModel()
        {
            // The components start at zero before OKCommand exists, which is why the setters call
            // it through ?.
            I = J = K = "0.0";
            OKCommand = new RelayCommand(() =>
            {
                // A composite planar zone sends the code 5 instead of the selected axis value.
                ExactMeasureGdtViewService.Instance.OnPlanarZoneAxisDialogOk?.RaiseEvent(ZoneType == ZoneType.CompositePlanarZone ? 5 : (int)PlanarZoneAxis, I, J, K);
            }, () =>
                !(string.IsNullOrWhiteSpace(I) || string.IsNullOrWhiteSpace(J) || string.IsNullOrWhiteSpace(K)));
        }

        /// <summary>
        /// OK Command.
        /// </summary>
        public RelayCommand OKCommand { get; set; }

        /// <summary>
        /// Planar Zone Axis.
        /// </summary>
        public PlanarZoneAxis PlanarZoneAxis
        {
            get => Get<PlanarZoneAxis>();
            set
            {
                // The vector is rewritten only when Set reports that the axis changed, so
                // reselecting the same axis keeps any edited components.
                if (Set(value))
                {
                    UpdateVectorAsPerAxis();
                }
            }
        }

        /// <summary>
        /// I as Axis.
        /// </summary>
        public string I
        {
            get => Get<string>();
            set
            {
                if (Set(value))
                {
                    // Each component change re-evaluates OK, which stays disabled while any
                    // component is blank.
                    OKCommand?.RaiseCanExecuteChanged();
                }
            }
        }

        /// <summary>
        /// J as Axis.
        /// </summary>
        public string J
        {
            get => Get<string>();
            set
            {
                if (Set(value))
                {
                    OKCommand?.RaiseCanExecuteChanged();
                }
            }
        }

        /// <summary>
        /// K as Axis.
        /// </summary>
        public string K
        {
            get => Get<string>();
            set
            {
                if (Set(value))
                {
                    OKCommand?.RaiseCanExecuteChanged();
                }
            }
        }

        /// <summary>
        /// Zone Type.
        /// </summary>
        public ZoneType ZoneType
        {
            get => Get<ZoneType>();
            set
            {
                if (Set(value))
                {
                    if (ZoneType == ZoneType.PlanarZone)
                    {
                        UpdateVectorAsPerAxis();
                    }
                    else
                    {
                        // Switching away from PlanarZone resets the axis; UpdateVectorAsPerAxis
                        // then returns early, so I, J and K keep their values.
                        PlanarZoneAxis = PlanarZoneAxis.PLANAR_X;
                    }
                }
            }
        }

        /// <summary>
        /// This method update the vector component as per selected plane in tolerance editing.
        /// </summary>
        private void UpdateVectorAsPerAxis()
        {
            if (ZoneType != ZoneType.PlanarZone)
            {
                return;
            }

            // Zeroed first so an axis value outside the three cases leaves a zero vector. Example:
            // PLANAR_Y gives I = 0.0, J = 1.0, K = 0.0.
            I = J = K = "0.0";
            switch (PlanarZoneAxis)
            {
                case PlanarZoneAxis.PLANAR_X:
                    {
                        I = "1.0";
                        J = K = "0.0";
                        break;
                    }
                case PlanarZoneAxis.PLANAR_Y:
                    {
                        J = "1.0";
                        I = K = "0.0";
                        break;
                    }
                case PlanarZoneAxis.PLANAR_Z:
                    {
                        K = "1.0";
                        I = J = "0.0";
                        break;
                    }
            }
        }
    }
}
