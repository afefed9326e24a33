/*
 * Backs the planar zone direction dialog. SetPlanarZone seeds the offered axes, the I, J, K vector
 * strings and the zone type from an integer code in which 5 means radial. The OK command sends the
 * chosen code and vector through the service's OnPlanarZoneAxisDialogOk event. For planar zones
 * the vector is the unit normal of the selected plane, rewritten whenever the axis or zone type
 * changes. OK stays enabled only while all three strings pass IsDouble.
 */
namespace GeometricToleranceView.Views
{
  using DimensionSharedViews.Helpers;
  using DimensionSharedViews.Models;
  using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
  using Cannoli.v4_0.Commands;
  using System;
  using System.Collections.Generic;

  /// <summary>
  /// This is the view model for the Planar Zone Direction Dialog
  /// </summary>
  public class PlanarZoneDirectionViewModel : NotifyPropertyViewModel
  {
    /// <summary>
    /// These backing strings are also written directly by UpdateVectorAsPerAxis, which raises the
    /// change notifications itself.
    /// </summary>
    private string _I;
    private string _J;
    private string _K;

    /// <summary>
    /// Initializes a new instance of the <see cref="PlanarZoneDirectionViewModel"/> class.
    /// </summary>
    public PlanarZoneDirectionViewModel()
    {
      this.OKCommand = new RelayCommand(
        execute: () =>
        {
          if (GeometricToleranceViewService.Instance.OnPlanarZoneAxisDialogOk is not null)
          {
              // Radial goes out as 5, the code SetPlanarZone reads as radial. Any other zone sends
              // the axis enum's integer value.
              int inAxis = this.ZoneType == ZoneType.Radial ? 5 : (int)this.PlanarZoneAxis;
              GeometricToleranceViewService.Instance.OnPlanarZoneAxisDialogOk.RaiseEvent(inAxis, this.I, this.J, this.K);
          }
        },
        canExecute: () =>
        {
          return this.I.IsDouble() && this.J.IsDouble() && this.K.IsDouble();
        });

      this._I = this._J = this._K = "0.0";
    }

    public RelayCommand OKCommand { get; set; }

    public PlanarZoneAxis PlanarZoneAxis
    {
      get
      {
        return Get<PlanarZoneAxis>(nameof(PlanarZoneAxis));
      }
      set
      {
        // Set returns true only on a real change, so assigning the same axis leaves the vector
        // alone.
        if (this.Set(value, nameof(PlanarZoneAxis)))
        {
          this.UpdateVectorAsPerAxis();
          this.OKCommand?.RaiseCanExecuteChanged();
        }
      }
    }

    public List<PlanarZoneAxis> PlanarZoneAxes
    {
      get
      {
        return Get<List<PlanarZoneAxis>>(nameof(PlanarZoneAxes));
      }
      set
      {
        this.Set(value, nameof(PlanarZoneAxes));
      }
    }
    public string I
    {
      get
      {
        return this._I;
      }
      set
      {
        if (this._I != value)
        {
          this._I = value;
          RaisePropertyChanged("I");
          this.OKCommand?.RaiseCanExecuteChanged();
        }
      }
    }

    public string J
    {
      get
      {
        return this._J;
      }
      set
      {
        if (this._J != value)
        {
          this._J = value;
          RaisePropertyChanged("J");
          this.OKCommand?.RaiseCanExecuteChanged();
        }
      }
    }

    public string K
    {
      get
      {
        return this._K;
      }
      set
      {
        if (this._K != value)
        {
          this._K = value;
          RaisePropertyChanged("K");
          this.OKCommand?.RaiseCanExecuteChanged();
        }
      }
    }

    public ZoneType ZoneType
    {
      get
      {
        return Get<ZoneType>(nameof(this.ZoneType));
      }
      set
      {
        if (this.Set(value, nameof(this.ZoneType)))
        {
          if (this.ZoneType == ZoneType.Planar)
          {
            this.UpdateVectorAsPerAxis();
            this.OKCommand?.RaiseCanExecuteChanged();
          }
          else
          {
            // Forcing XY calls UpdateVectorAsPerAxis, which returns early for a non-planar zone,
            // so the current vector is kept.
            this.PlanarZoneAxis = PlanarZoneAxis.XY;
          }
        }
      }
    }

    /// <summary>
    /// Updates the vector values wrt to the given plane (XY, XZ or YZ)
    /// </summary>
    private void UpdateVectorAsPerAxis()
    {
      if (this.ZoneType != ZoneType.Planar)
        return;

      this._I = this._J = this._K = "0.0";
      // XZ gives I=0.0, J=1.0, K=0.0. An axis outside the three planes, such as Three_D, leaves
      // all three at 0.0.
      switch (this.PlanarZoneAxis)
      {
        case PlanarZoneAxis.XY:
          this._K = "1.0";
          this._I = this._J = "0.0";
          break;
        case PlanarZoneAxis.XZ:
          this._J = "1.0";
          this._I = this._K = "0.0";
          break;
        case PlanarZoneAxis.YZ:
          this._I = "1.0";
          this._J = this._K = "0.0";
          break;
        default:
          break;
      }

      this.RaisePropertyChanged("I");
      this.RaisePropertyChanged("J");
      this.RaisePropertyChanged("K");
    }

    /// <summary>
    /// Codes that are neither a defined PlanarZoneAxis nor 5 are ignored. hasRadialZone adds
    /// Three_D and Radial to the offered axes. Radial zones keep i, j and k. For planar zones the
    /// closing UpdateVectorAsPerAxis replaces them with the plane normal, even when no property
    /// changed.
    /// </summary>
    public void SetPlanarZone(int inZoneType, string i, string j, string k, bool hasRadialZone)
    {
      var isRadialZone = inZoneType == 5;

      if (!Enum.IsDefined(typeof(PlanarZoneAxis), inZoneType) && !isRadialZone)
        return;

      if (hasRadialZone)
      {
        this.PlanarZoneAxes = new List<PlanarZoneAxis>()
        {
          PlanarZoneAxis.XY,
          PlanarZoneAxis.XZ,
          PlanarZoneAxis.YZ,
          PlanarZoneAxis.Three_D,
          PlanarZoneAxis.Radial
        };
      }
      else
      {
        this.PlanarZoneAxes = new List<PlanarZoneAxis>()
        {
          PlanarZoneAxis.XY,
          PlanarZoneAxis.XZ,
          PlanarZoneAxis.YZ
        };
      }

      this.I = i;
      this.J = j;
      this.K = k;

      if (isRadialZone)
      {
        this.ZoneType = ZoneType.Radial;
        return;
      }

      this.PlanarZoneAxis = (PlanarZoneAxis)inZoneType;
      this.ZoneType = ZoneType.Planar;
      this.UpdateVectorAsPerAxis();
    }
  }
}
