/*
 * Builds the catalogue of surface-profile parameters the evaluation works with, grouped into
 * primary-profile, roughness and waviness sets, plus two small holders that each pair a Result
 * with its input settings and defaults. Each dimension class takes an isInUnitInch flag in its
 * constructor and builds its lists once there. Each entry gets a name, a localized description
 * from Resources and a unit label chosen by that flag. The getAll methods flatten those lists on
 * every call into a new dictionary of DimensionDefinition wrappers keyed by Name, so names must
 * stay unique across every list a method walks. All properties read and write through the base
 * class's Get and Set rather than through backing fields.
 */
using System.Collections.Generic;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using RougnnessEvaluation.Models.Enums;
using RougnnessEvaluation.Properties;

namespace RougnnessEvaluation.Models
{
  /// <summary>
  /// Carries one Result together with the settings CuttingDepth, CuttingDepthUnit and ReferenceMR.
  /// </summary>
  public class XmrDefinition : NotifyPropertyViewModel
  {
    /// <summary>
    /// The default constructor never assigns this, so it holds whatever Get&lt;double&gt;() yields
    /// for an unset property until a caller stores a value.
    /// </summary>
    public double Result
    {
      get { return Get<double>(); }
      set { Set(value); }
    }

    public double CuttingDepth
    {
      get { return Get<double>(); }
      set { Set(value); }
    }

    public RmrCuttingDepthUnitEnum CuttingDepthUnit
    {
      get { return Get<RmrCuttingDepthUnitEnum>(); }
      set { Set(value); }
    }

    public double ReferenceMR
    {
      get { return Get<double>(); }
      set { Set(value); }
    }

    /// <summary>
    /// Defaults are a depth of 2 in the Normal unit and a reference of 5. Result is left unassigned
    /// here.
    /// </summary>
    public XmrDefinition()
    {
      CuttingDepth = 2;
      ReferenceMR = 5;
      CuttingDepthUnit = RmrCuttingDepthUnitEnum.Normal;
    }

    /// <summary>
    /// Copies all four properties one by one, Result included, so the new instance starts equal to
    /// refRmr. They are doubles and an enum, so later changes to either object do not reach the
    /// other. A null refRmr throws NullReferenceException on the first read.
    /// </summary>
    public XmrDefinition(XmrDefinition refRmr)
    {
      CuttingDepth = refRmr.CuttingDepth;
      ReferenceMR = refRmr.ReferenceMR;
      Result = refRmr.Result;
      CuttingDepthUnit = refRmr.CuttingDepthUnit;
    }
  }

  /// <summary>
  /// Follows the same Get/Set pattern as XmrDefinition, with two ratio inputs and a Result, but it
  /// has no copy constructor.
  /// </summary>
  public class XdcDefinition : NotifyPropertyViewModel
  {
    public double Result
    {
      get { return Get<double>(); }
      set { Set(value); }
    }

    public double MaterialRatio1
    {
      get { return Get<double>(); }
      set { Set(value); }
    }

    public double MaterialRatio2
    {
      get { return Get<double>(); }
      set { Set(value); }
    }

    /// <summary>
    /// Defaults are 20 and 80. Nothing in this class checks their order or range when they are
    /// later set.
    /// </summary>
    public XdcDefinition()
    {
      MaterialRatio1 = 20;
      MaterialRatio2 = 80;
    }
  }

  /// <summary>
  /// Holds the primary-profile parameter list. Unlike the roughness entries, none of these entries
  /// is given a Standard.
  /// </summary>
  public class PrimaryProfileDimensions : NotifyPropertyViewModel
  {
    /// <summary>
    /// Because the setter is public, callers can replace the whole list, and getAllPrimaryProfiles
    /// reads whichever list is current at call time.
    /// </summary>
    public List<PrimaryProfileDimensionDef> ISO4287PDimensions
    {
      get { return Get<List<PrimaryProfileDimensionDef>>(); }
      set { Set(value); }
    }


    /// <summary>
    /// The flag only selects unit label strings. No numeric value is converted here.
    /// </summary>
    public PrimaryProfileDimensions(bool isInUnitInch)
    {
      ISO4287PDimensions = buildISO4287PDimensions(isInUnitInch);
    }

    /// <summary>
    /// Returns 14 new entries. Height-type parameters get the micro-inch or micron label, and PSm
    /// gets the inch or mm label. PPc gets one of the UnitTenpercent labels and Pmr the literal
    /// "%". Psk, Pku and PΔq get an empty unit string. Only Pmr and Pδc set HasAdditionalParams.
    /// </summary>
    private List<PrimaryProfileDimensionDef> buildISO4287PDimensions(bool isInUnitInch)
    {
      return new List<PrimaryProfileDimensionDef>
      {
        new PrimaryProfileDimensionDef
          {Name = "Pt", Description = Resources.PtDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new PrimaryProfileDimensionDef
          {Name = "Pa", Description = Resources.PaDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new PrimaryProfileDimensionDef
          {Name = "Pq", Description = Resources.PqDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new PrimaryProfileDimensionDef
          {Name = "Pz", Description = Resources.PzDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new PrimaryProfileDimensionDef
          {Name = "Pp", Description = Resources.PpDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new PrimaryProfileDimensionDef
          {Name = "Pv", Description = Resources.PvDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new PrimaryProfileDimensionDef {Name = "Psk", Description = Resources.PskDescription, Unit = ""},
        new PrimaryProfileDimensionDef {Name = "Pku", Description = Resources.PkuDescription, Unit = ""},
        new PrimaryProfileDimensionDef
          {Name = "PSm", Description = Resources.PSmDescription, Unit = isInUnitInch ? Resources.UnitInch : Resources.UnitMm},
        new PrimaryProfileDimensionDef
          {Name = "Pc", Description = Resources.PcDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new PrimaryProfileDimensionDef {Name = "PΔq", Description = Resources.PdeltaqDescription, Unit = ""},
        new PrimaryProfileDimensionDef
          {
            Name = "PPc",
            Description = Resources.PPcDescription,
            Unit = isInUnitInch ? Resources.UnitTenpercentInch : Resources.UnitTenpercentMM
          },
        new PrimaryProfileDimensionDef
          {Name = "Pmr", Description = Resources.PmrDescription, Unit = "%", HasAdditionalParams = true},
        new PrimaryProfileDimensionDef
          {
            Name = "Pδc",
            Description = Resources.PdcDescription,
            Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron,
            HasAdditionalParams = true
          },
      };
    }

    /// <summary>
    /// Each call builds a new dictionary keyed by Name and wraps every entry in a new
    /// DimensionDefinition. With the default list the result has 14 keys. A repeated name makes
    /// Dictionary.Add throw ArgumentException, and a null list throws when the foreach starts.
    /// </summary>
    public Dictionary<string, DimensionDefinition> getAllPrimaryProfiles()
    {
      var profiles = new Dictionary<string, DimensionDefinition>();
      foreach (var roughnessDimensionDef in ISO4287PDimensions)
      {
        profiles.Add(roughnessDimensionDef.Name, new DimensionDefinition(roughnessDimensionDef));
      }

      return profiles;
    }
  }

  /// <summary>
  /// Groups roughness parameters into seven lists by standard. Every entry here receives a
  /// DimensionStandard tag, either from a loop after its list is built or inline in its
  /// initializer.
  /// </summary>
  public class RoughnessDimensions : NotifyPropertyViewModel
  {
    public List<RoughnessDimensionDef> ISO4287RDimensions
    {
      get { return Get<List<RoughnessDimensionDef>>(); }
      set { Set(value); }
    }

    public List<RoughnessDimensionDef> ISO13565RDimensions
    {
      get { return Get<List<RoughnessDimensionDef>>(); }
      set { Set(value); }
    }

    public List<RoughnessDimensionDef> RegressionLineDimensions
    {
      get { return Get<List<RoughnessDimensionDef>>(); }
      set { Set(value); }
    }

    public List<RoughnessDimensionDef> Din4768Dimensions
    {
      get { return Get<List<RoughnessDimensionDef>>(); }
      set { Set(value); }
    }

    public List<RoughnessDimensionDef> Din4762Dimensions
    {
      get { return Get<List<RoughnessDimensionDef>>(); }
      set { Set(value); }
    }

    public List<RoughnessDimensionDef> GarrolorRDimensions
    {
      get { return Get<List<RoughnessDimensionDef>>(); }
      set { Set(value); }
    }

    public List<RoughnessDimensionDef> OtherRDimensions
    {
      get { return Get<List<RoughnessDimensionDef>>(); }
      set { Set(value); }
    }

    /// <summary>
    /// Each builder is independent, so the order of these calls does not affect the lists.
    /// getAllRoughnessDimensions uses its own fixed order when merging them.
    /// </summary>
    public RoughnessDimensions(bool isInUnitInch)
    {
      ISO13565RDimensions = buildISO13565RDimensions(isInUnitInch);
      ISO4287RDimensions = buildISO4287RDimensions(isInUnitInch);
      RegressionLineDimensions = buildRegressionLineDimensions(isInUnitInch);
      Din4762Dimensions = buildDin4762Dimensions(isInUnitInch);
      Din4768Dimensions = buildDin4768Dimensions(isInUnitInch);
      GarrolorRDimensions = buildGarrolorRDimensions(isInUnitInch);
      OtherRDimensions = buildOtherRDimensions(isInUnitInch);
    }

    /// <summary>
    /// Nine entries. Mr1 and Mr2 use "%", A1 and A2 use the area labels, and the rest use height
    /// labels. Standard is assigned in the loop below, so any entry added to this initializer is
    /// tagged ISO13565 without further change.
    /// </summary>
    private List<RoughnessDimensionDef> buildISO13565RDimensions(bool isInUnitInch)
    {
      var rDimensions = new List<RoughnessDimensionDef>
      {
        new RoughnessDimensionDef
          {Name = "Rk", Description = Resources.RkDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new RoughnessDimensionDef {Name = "Mr1", Description = Resources.Mr1Description, Unit = "%"},
        new RoughnessDimensionDef {Name = "Mr2", Description = Resources.Mr2Description, Unit = "%"},
        new RoughnessDimensionDef
          {Name = "Rpk", Description = Resources.RpkDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new RoughnessDimensionDef
          {Name = "Rvk", Description = Resources.RvkDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new RoughnessDimensionDef
          {Name = "Rpkx", Description = Resources.RpkxDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new RoughnessDimensionDef
          {Name = "Rvkx", Description = Resources.RvkxDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new RoughnessDimensionDef
          {Name = "A1", Description = Resources.A1Description, Unit = isInUnitInch ? Resources.UnitAreaInch : Resources.UnitAreaMM},
        new RoughnessDimensionDef
          {Name = "A2", Description = Resources.A2Description, Unit = isInUnitInch ? Resources.UnitAreaInch : Resources.UnitAreaMM}
      };

      foreach (var roughnessDimensionDef in rDimensions)
      {
        roughnessDimensionDef.Standard = DimensionStandard.ISO13565;
      }

      return rDimensions;
    }

    /// <summary>
    /// Twenty entries. Ra is the only one with NeedsReport set to true. Ra(i) sets it to false
    /// explicitly, and the others leave it at the RoughnessDimensionDef default. RΔq takes the
    /// divided label (UnitMicronDividedByMM or its inch form), while the primary and waviness Δq
    /// entries get an empty unit.
    /// </summary>
    private List<RoughnessDimensionDef> buildISO4287RDimensions(bool isInUnitInch)
    {
      var rDimensions = new List<RoughnessDimensionDef>
      {
        new RoughnessDimensionDef
          {Name = "Rt", Description = Resources.RtDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new RoughnessDimensionDef
          {
            Name = "Ra",
            Description = Resources.RaDescription,
            NeedsReport = true,
            Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron
          },
        new RoughnessDimensionDef
          {
            Name = "Ra(i)",
            Description = Resources.RaiDescription,
            NeedsReport = false,
            Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron
          },
        new RoughnessDimensionDef
          {
            Name = "Rq",
            Description = Resources.RqDescription,
            Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron
          },
        new RoughnessDimensionDef
          {Name = "Rz", Description = Resources.RzDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new RoughnessDimensionDef
          {Name = "Rz(i)", Description = Resources.RziDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new RoughnessDimensionDef
          {Name = "Rp", Description = Resources.RpDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new RoughnessDimensionDef
          {Name = "Rp(i)", Description = Resources.RpiDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new RoughnessDimensionDef
          {Name = "Rv", Description = Resources.RvDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new RoughnessDimensionDef
          {Name = "Rv(i)", Description = Resources.RviDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new RoughnessDimensionDef {Name = "Rsk", Description = Resources.RskDescription, Unit = ""},
        new RoughnessDimensionDef {Name = "Rsk(i)", Description = Resources.RskiDescription, Unit = ""},
        new RoughnessDimensionDef {Name = "Rku", Description = Resources.RkuDescription, Unit = ""},
        new RoughnessDimensionDef {Name = "Rku(i)", Description = Resources.RkuiDescription, Unit = ""},
        new RoughnessDimensionDef
          {Name = "RSm", Description = Resources.RSmDescription, Unit = isInUnitInch ? Resources.UnitInch : Resources.UnitMm},
        new RoughnessDimensionDef
          {Name = "Rc", Description = Resources.RcDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new RoughnessDimensionDef {Name = "RΔq", Description = Resources.RdeltaqDescription, Unit = isInUnitInch ? Resources.UnitMicornInchDividedByInch : Resources.UnitMicronDividedByMM},
        new RoughnessDimensionDef
          {
            Name = "RPc",
            Description = Resources.RPcDescription,
            Unit = isInUnitInch ? Resources.UnitTenpercentInch : Resources.UnitTenpercentMM
          },
        new RoughnessDimensionDef
          {Name = "Rmr", Description = Resources.RmrDescription, Unit = "%", HasAdditionalParams = true},
        new RoughnessDimensionDef
          {
            Name = "Rδc",
            Description = Resources.RdcDescription,
            Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron,
            HasAdditionalParams = true
          }
      };

      foreach (var roughnessDimensionDef in rDimensions)
      {
        roughnessDimensionDef.Standard = DimensionStandard.ISO4287;
      }

      return rDimensions;
    }

    /// <summary>
    /// Two entries: ΔRSmq takes the inch or mm label and ΔRcq the micro-inch or micron label.
    /// </summary>
    private List<RoughnessDimensionDef> buildGarrolorRDimensions(bool isInUnitInch)
    {
      var rDimensions = new List<RoughnessDimensionDef>
      {
        new RoughnessDimensionDef
          {Name = "ΔRSmq", Description = Resources.deltaRSmqDescription, Unit = isInUnitInch ? Resources.UnitInch : Resources.UnitMm},
        new RoughnessDimensionDef
          {Name = "ΔRcq", Description = Resources.deltaRcqDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron}
      };

      // Both Δ entries are tagged Garrolor after construction, the same way as the ISO lists.
      foreach (var roughnessDimensionDef in rDimensions)
      {
        roughnessDimensionDef.Standard = DimensionStandard.Garrolor;
      }

      return rDimensions;
    }

    /// <summary>
    /// Unlike most builders here, Standard is set inside each initializer instead of in a loop.
    /// Rpmax, Rvmax and Rz1max do not clash with Rp, Rv or Rmax because dictionary keys compare the
    /// whole string.
    /// </summary>
    private List<RoughnessDimensionDef> buildOtherRDimensions(bool isInUnitInch)
    {
      return new List<RoughnessDimensionDef>
      {
        new RoughnessDimensionDef
        {
          Name = "Rpmax",
          Description = Resources.RpmaxDescription,
          Standard = DimensionStandard.Others,
          Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron
        },
        new RoughnessDimensionDef
        {
          Name = "Rvmax",
          Description = Resources.RvmaxDescription,
          Standard = DimensionStandard.Others,
          Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron
        },
        new RoughnessDimensionDef
        {
          Name = "Rz1max",
          Description = Resources.RmaxDescription,
          Standard = DimensionStandard.Others,
          Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron
        }
      };
    }

    /// <summary>
    /// Four entries tagged RegressionLine. Only t has a length unit; m, r1 and r2 carry an empty
    /// unit string.
    /// </summary>
    private List<RoughnessDimensionDef> buildRegressionLineDimensions(bool isInUnitInch)
    {
      var rDimensions = new List<RoughnessDimensionDef>
      {
        new RoughnessDimensionDef
          {
            Name = "t",
            Description = Resources.TDescription,
            Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron
          },
        new RoughnessDimensionDef {Name = "m", Description = Resources.MDescription, Unit = ""},
        new RoughnessDimensionDef {Name = "r1", Description = Resources.R1Description, Unit = ""},
        new RoughnessDimensionDef {Name = "r2", Description = Resources.R2Description, Unit = ""},
      };

      foreach (var roughnessDimensionDef in rDimensions)
      {
        roughnessDimensionDef.Standard = DimensionStandard.RegressionLine;
      }

      return rDimensions;
    }

    /// <summary>
    /// A one-entry list with Standard set inline, in the same way as the Others list.
    /// </summary>
    private List<RoughnessDimensionDef> buildDin4768Dimensions(bool isInUnitInch)
    {
      return new List<RoughnessDimensionDef>
      {
        new RoughnessDimensionDef
        {
          Name = "Rmax",
          Description = Resources.RmaxDescription,
          Standard = DimensionStandard.DIN4768,
          Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron
        }
      };
    }

    /// <summary>
    /// Three entries tagged DIN4762. Rλq and Rλa take the inch or mm label, and RΔa takes the same
    /// divided label as RΔq.
    /// </summary>
    private List<RoughnessDimensionDef> buildDin4762Dimensions(bool isInUnitInch)
    {
      var rDimensions = new List<RoughnessDimensionDef>
      {
        new RoughnessDimensionDef
          {Name = "Rλq", Description = Resources.RLambdaqDescription, Unit = isInUnitInch ? Resources.UnitInch : Resources.UnitMm},
        new RoughnessDimensionDef
          {Name = "RΔa", Description = Resources.RdeltaaDescription, Unit = isInUnitInch ? Resources.UnitMicornInchDividedByInch : Resources.UnitMicronDividedByMM},
        new RoughnessDimensionDef
          {Name = "Rλa", Description = Resources.RLambdaADescription, Unit = isInUnitInch ? Resources.UnitInch : Resources.UnitMm}
      };

      foreach (var roughnessDimensionDef in rDimensions)
      {
        roughnessDimensionDef.Standard = DimensionStandard.DIN4762;
      }

      return rDimensions;
    }

    /// <summary>
    /// Merges all seven lists into one new dictionary in this sequence: ISO13565, ISO4287,
    /// regression line, DIN4762, DIN4768, Garrolor, Others. With the defaults that gives
    /// 9+20+4+3+1+2+3 = 42 keys. All lists share a single dictionary, so a name reused in any two
    /// lists makes Dictionary.Add throw ArgumentException and the whole call fails. A null list
    /// throws NullReferenceException at its foreach.
    /// </summary>
    public Dictionary<string, DimensionDefinition> getAllRoughnessDimensions()
    {
      var roughness = new Dictionary<string, DimensionDefinition>();
      foreach (var roughnessDimensionDef in ISO13565RDimensions)
      {
        roughness.Add(roughnessDimensionDef.Name, new DimensionDefinition(roughnessDimensionDef));
      }

      foreach (var roughnessDimensionDef in ISO4287RDimensions)
      {
        roughness.Add(roughnessDimensionDef.Name, new DimensionDefinition(roughnessDimensionDef));
      }

      foreach (var roughnessDimensionDef in RegressionLineDimensions)
      {
        roughness.Add(roughnessDimensionDef.Name, new DimensionDefinition(roughnessDimensionDef));
      }

      foreach (var roughnessDimensionDef in Din4762Dimensions)
      {
        roughness.Add(roughnessDimensionDef.Name, new DimensionDefinition(roughnessDimensionDef));
      }

      foreach (var roughnessDimensionDef in Din4768Dimensions)
      {
        roughness.Add(roughnessDimensionDef.Name, new DimensionDefinition(roughnessDimensionDef));
      }

      foreach (var roughnessDimensionDef in GarrolorRDimensions)
      {
        roughness.Add(roughnessDimensionDef.Name, new DimensionDefinition(roughnessDimensionDef));
      }

      foreach (var roughnessDimensionDef in OtherRDimensions)
      {
        roughness.Add(roughnessDimensionDef.Name, new DimensionDefinition(roughnessDimensionDef));
      }

      return roughness;
    }
  }

  /// <summary>
  /// Holds the waviness list, which mirrors the ISO 4287 roughness names with W in place of R. Its
  /// entries set neither Standard nor NeedsReport.
  /// </summary>
  public class WavinessDimensions : NotifyPropertyViewModel
  {
    public List<WavinessDimensionDef> ISO4287WDimensions
    {
      get { return Get<List<WavinessDimensionDef>>(); }
      set { Set(value); }
    }

    /// <summary>
    /// As with the other dimension classes, the flag only picks unit labels, and the list is built
    /// once here.
    /// </summary>
    public WavinessDimensions(bool isInUnitInch)
    {
      ISO4287WDimensions = buildISO4287WDimensions(isInUnitInch);
    }

    /// <summary>
    /// Twenty entries. Only Wmr and Wδc set HasAdditionalParams. WΔq, like Wsk and Wku, gets an
    /// empty unit string rather than the divided label RΔq uses.
    /// </summary>
    private List<WavinessDimensionDef> buildISO4287WDimensions(bool isInUnitInch)
    {
      return new List<WavinessDimensionDef>
      {
        new WavinessDimensionDef
          {Name = "Wt", Description = Resources.WtDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new WavinessDimensionDef
          {Name = "Wa", Description = Resources.WaDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new WavinessDimensionDef
          {Name = "Wa(i)", Description = Resources.WaiDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new WavinessDimensionDef
          {Name = "Wq", Description = Resources.WqDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new WavinessDimensionDef
          {Name = "Wz", Description = Resources.WzDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new WavinessDimensionDef
          {Name = "Wz(i)", Description = Resources.WziDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new WavinessDimensionDef
          {Name = "Wp", Description = Resources.WpDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new WavinessDimensionDef
          {Name = "Wp(i)", Description = Resources.WpiDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new WavinessDimensionDef
          {Name = "Wv", Description = Resources.WvDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new WavinessDimensionDef
          {Name = "Wv(i)", Description = Resources.WviDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new WavinessDimensionDef {Name = "Wsk", Description = Resources.WskDescription, Unit = ""},
        new WavinessDimensionDef {Name = "Wsk(i)", Description = Resources.WskiDescription, Unit = ""},
        new WavinessDimensionDef {Name = "Wku", Description = Resources.WkuDescription, Unit = ""},
        new WavinessDimensionDef {Name = "Wku(i)", Description = Resources.WkuiDescription, Unit = ""},
        new WavinessDimensionDef
          {Name = "WSm", Description = Resources.WSmDescription, Unit = isInUnitInch ? Resources.UnitInch : Resources.UnitMm},
        new WavinessDimensionDef
          {Name = "Wc", Description = Resources.WcDescription, Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron},
        new WavinessDimensionDef {Name = "WΔq", Description = Resources.WdeltaqDescription, Unit = ""},
        new WavinessDimensionDef
          {
            Name = "WPc",
            Description = Resources.WPcDescription,
            Unit = isInUnitInch ? Resources.UnitTenpercentInch : Resources.UnitTenpercentMM
          },
        new WavinessDimensionDef
          {Name = "Wmr", Description = Resources.WmrDescription, Unit = "%", HasAdditionalParams = true},
        new WavinessDimensionDef
          {
            Name = "Wδc",
            Description = Resources.WdcDescription,
            Unit = isInUnitInch ? Resources.UnitMicroInch : Resources.UnitMicron,
            HasAdditionalParams = true
          }
      };
    }

    /// <summary>
    /// Returns a new dictionary of 20 keys, built by Name on every call. A repeated name would make
    /// Add throw ArgumentException, and a replaced null list throws when enumerated.
    /// </summary>
    public Dictionary<string, DimensionDefinition> getAllWavinessDimensions()
    {
      var waviness = new Dictionary<string, DimensionDefinition>();
      foreach (var wavinessDimensionDef in ISO4287WDimensions)
      {
        waviness.Add(wavinessDimensionDef.Name, new DimensionDefinition(wavinessDimensionDef));
      }

      return waviness;
    }
  }
}
