// Namespaces of the wider schema that the generated files import wholesale ("using" lines only);
// no type of theirs is used by this code, so they are declared here empty.
namespace BelleZa.SdcSchema.lanrefen.utility { }
namespace BelleZa.SdcSchema.lanrefen.Generic { }
namespace BelleZa.SdcSchema.lanrefen.param.v1_0_0 { }
namespace BelleZa.SdcSchema.lanrefen.common.vCurrent { }
namespace BelleZa.SdcSchema.lanrefen.units.v2_0_0 { }
namespace BelleZa.SdcSchema.lanrefen.version.v1_0_0 { }
namespace BelleZa.SdcSchema.lanrefen.logging.v1_0_0 { }
namespace BelleZa.SdcSchema.lanrefen.math.v2_0_0 { }
namespace BelleZa.SdcSchema.lanrefen.mm.v1_0_0 { }
namespace BelleZa.SdcSchema.tom.time.v2_0_0 { }
