// Namespaces of the wider schema that the generated files import wholesale ("using" lines only);
// no type of theirs is used by this code, so they are declared here empty.
namespace BelleZa.SdcSchema.lanrefen.metr.trajectoryplanner.v1_0_0 { }
namespace BelleZa.SdcSchema.lanrefen.metr.mincontroller.v1_0_0 { }
namespace BelleZa.SdcSchema.lanrefen.metr.metrologyexecution.v1_0_0 { }
namespace BelleZa.SdcSchema.lanrefen.metr.metrologyconstants.v1_0_0 { }
namespace BelleZa.SdcSchema.lanrefen.metr.metrologycomposition.v1_0_0 { }
namespace BelleZa.SdcSchema.lanrefen.metr.kinematiccontrolproviderservice.v1_0_0 { }
namespace BelleZa.SdcSchema.lanrefen.metr.jointcontrolservice.v1_0_0 { }
namespace BelleZa.SdcSchema.lanrefen.metr.common.v1_0_0 { }
