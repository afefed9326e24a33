/*
 * Holds CAD import settings as plain serializable auto-properties behind ICadImportOptions: sewing
 * and its tolerance, which kinds of objects to import, how to treat existing library entries,
 * tessellation accuracy and level, default length units and scale, with no logic or validation of
 * its own.
 */
using BlueFire.Core.Data.Interfaces;
using LanreFen.BlueFire.Core.Math.Units;
using System;

namespace BlueFire.Core.Data.Primitives
{
  [Serializable]
  public class CadImportOptions : ICadImportOptions
  {
    public bool EnableSewing { get; set; }
    public double SewingTolerance { get; set; }

    public bool ImportConstructionAndReference { get; set; }

    public bool ImportHiddenObjects { get; set; }

    public bool SplitCad { get; set; }

    public bool ImportSolids { get; set; }

    public bool ImportSurfaces { get; set; }

    public bool ImportWireFrames { get; set; }

    public bool ImportAttributes { get; set; }

    public bool ImportActiveFilter { get; set; }

    public CadLibraryImportOption ImportOnExistingOption { get; set; }

    public TessellationAccuracy Accuracy { get; set; }

    public TessellationLevel Level { get; set; }

    public LengthUnits DefaultUnits { get; set; }

    public double Scale { get; set; }
  }
}
