/*
 * Converts self-centering point settings to and from PC-DMIS toolkit data under SelectedStrategy
 * keys. Two flags gate optional fields: the cut vector is exchanged only when Search3D is false,
 * and the three distances only when OverrideISSettings is true. The read and the write apply the
 * same gates to the same keys, and a field skipped by a gate keeps whatever value the object
 * already held. Any thrown exception makes either method return false.
 */
using PcdmisAutomationHelper.Strategies;
using System;
using WAIToolkit.MathTools;

namespace PcdmisAutomationHelper.AdaptiveStrategies
{
    public class SelfCenteringPoint : ScanStrategy
    {
        public bool Search3D { get; set; }
        public Point3 CutVector { get; set; } = new Point3();

        public bool OverrideISSettings { get; set; }
        public double CheckDistance { get; set; }
        public double PrehitDistance { get; set; }
        public double RetractDistance{ get; set; }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            try
            {
                base.fromPcdmisCommand(cmd);
                Search3D = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.Search3D"));
                // With Search3D true this key is not read at all, so CutVector keeps its earlier
                // components, as it also does when the stored vector is null.
                PCDLRN.PointData vector = Search3D == false? (PCDLRN.PointData)cmd.GetToolkitData("SelectedStrategy.CutVector"):null;
                if (vector != null)
                {
                   // Components are copied into the existing Point3 instead of replacing it, so
                   // every holder of the CutVector reference sees the new values.
                   CutVector.X = vector.X;
                   CutVector.Y = vector.Y;
                   CutVector.Z = vector.Z;
                }
                OverrideISSettings = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.OverrideISSettings"));
                if (OverrideISSettings)
                {
                    CheckDistance = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.CheckDistance"));
                    PrehitDistance = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.PrehitDistance"));
                    RetractDistance = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.RetractDistance"));
                }
            }
            catch (Exception ex)
            {
                return false;
            }
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            try
            {
                cmd.PutText("SELF_CENTERING_POINT", PCDLRN.ENUM_FIELD_TYPES.MEASUREMENT_STRATEGY);

                cmd.PutToolkitData(Search3D, "SelectedStrategy.Search3D");
                if (!Search3D)
                {
                    // PointData is created as a COM object from its class id so the three
                    // components can be handed to PutToolkitData as a toolkit vector.
                    PCDLRN.PointData vector = (PCDLRN.PointData)System.Activator.CreateInstance(Type.GetTypeFromCLSID(new Guid("B8B43A25-7A4C-4552-906F-CD0A38B31A8F")));
                    vector.X = CutVector.X;
                    vector.Y = CutVector.Y;
                    vector.Z = CutVector.Z;

                    cmd.PutToolkitData(vector, "SelectedStrategy.CutVector");
                }
                cmd.PutToolkitData(OverrideISSettings, "SelectedStrategy.OverrideISSettings");
                if (OverrideISSettings)
                {
                    cmd.PutToolkitData(CheckDistance, "SelectedStrategy.CheckDistance");
                    cmd.PutToolkitData(PrehitDistance, "SelectedStrategy.PrehitDistance");
                    cmd.PutToolkitData(RetractDistance, "SelectedStrategy.RetractDistance");
                }
            }
            catch (Exception ex)
            {
                return false;
            }

            return true;
        }
    }
}
