#pragma warning disable



using System;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.meas.v1_0_0;
using BelleZa.SdcSchema.lanrefen.v3_0_0;
using BelleZa.SdcSchema.lanrefen.v2_0_0;
using BelleZa.SdcSchema.lanrefen.scan.v1_0_0;
using BelleZa.SdcSchema.lanrefen.scan.v2_0_0;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

using Guid = System.Guid;

namespace BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0
{
}
