/*
 * Builds the command factory for a measurement routine. The constructor stores the routine
 * pointer, and InitializeCreationInfos registers one CommandCreationInfo per supported command
 * type with the base factory. Each registration pairs the type's StaticCreationGUID with a name, a
 * three-letter code, a display label, the shared "DefaultIcon" and an empty final string.
 */
using System;
using Garrolor.PCDMIS;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit;
using CytaVik.Toolkit.Log;
using MetrologyClient.TypeIdentifiers;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

internal class PCDMISCommandFactory : BaseCommandFactory
{
    unsafe private IMeasurementRoutine *m_pPartProgram;

    /// <summary>
    /// Registers nine entries in a fixed order, so adding a command type means adding a matching
    /// RegisterCreationInfo call here.
    /// </summary>
    protected override void InitializeCreationInfos()
    {
        Guid stat_ = LegacyCircle.StaticCreationGUID;
        base.RegisterCreationInfo(new CytaVik.Toolkit.Command.CreationInfo.CommandCreationInfo(stat_, "LegacyCircle", "CIR", "Circle", "DefaultIcon", ""));
        Guid stat2_ = LegacySphere.StaticCreationGUID;
        base.RegisterCreationInfo(new CytaVik.Toolkit.Command.CreationInfo.CommandCreationInfo(stat2_, "LegacySphere", "SPH", "Sphere", "DefaultIcon", ""));
        Guid stat3_ = LegacyCone.StaticCreationGUID;
        base.RegisterCreationInfo(new CytaVik.Toolkit.Command.CreationInfo.CommandCreationInfo(stat3_, "LegacyCone", "CON", "Cone", "DefaultIcon", ""));
        Guid stat4_ = LegacyCylinder.StaticCreationGUID;
        base.RegisterCreationInfo(new CytaVik.Toolkit.Command.CreationInfo.CommandCreationInfo(stat4_, "LegacyCylinder", "CYL", "Cylinder", "DefaultIcon", ""));
        Guid stat5_ = LegacyLine.StaticCreationGUID;
        base.RegisterCreationInfo(new CytaVik.Toolkit.Command.CreationInfo.CommandCreationInfo(stat5_, "LegacyLine", "LIN", "Line", "DefaultIcon", ""));
        Guid stat6_ = LegacyPlane.StaticCreationGUID;
        base.RegisterCreationInfo(new CytaVik.Toolkit.Command.CreationInfo.CommandCreationInfo(stat6_, "LegacyPlane", "PLN", "Plane", "DefaultIcon", ""));
        Guid stat7_ = LegacyDimension.StaticCreationGUID;
        base.RegisterCreationInfo(new CytaVik.Toolkit.Command.CreationInfo.CommandCreationInfo(stat7_, "LegacyDimension", "DIM", "Dimension", "DefaultIcon", ""));
        // FcFDimension shares the "Dimension" label with LegacyDimension but has its own GUID and
        // the code FCF, so the two remain distinct entries.
        Guid stat8_ = FcFDimension.StaticCreationGUID;
        base.RegisterCreationInfo(new CytaVik.Toolkit.Command.CreationInfo.CommandCreationInfo(stat8_, "FcFDimension", "FCF", "Dimension", "DefaultIcon", ""));
        Guid stat9_ = LegacyComment.StaticCreationGUID;
        base.RegisterCreationInfo(new CytaVik.Toolkit.Command.CreationInfo.CommandCreationInfo(stat9_, "LegacyComment", "COM", "Comment", "DefaultIcon", ""));
        // Keeps this factory reachable until all registrations have returned.
        GC.KeepAlive(this);
    }

    /// <summary>
    /// The pointer is stored as given, with no null check.
    /// </summary>
    public unsafe PCDMISCommandFactory(IMeasurementRoutine *i_PartProgram)
    {
        this.m_pPartProgram = i_PartProgram;
    }
};
