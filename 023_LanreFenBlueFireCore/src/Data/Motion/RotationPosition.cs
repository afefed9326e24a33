/*
 * Three axis positions for a rotation; the constructor sets all three, and each can be changed on
 * its own afterwards.
 */
namespace LanreFen.BlueFire.Core.Data.Motion
{
    public class RotationPosition
    {
        public RotationPosition(double axis1Pos, double axis2Pos, double axis3Pos)
        {
            Axis1Pos = axis1Pos;
            Axis2Pos = axis2Pos;
            Axis3Pos = axis3Pos;
        }
        public double Axis1Pos { get; set; }
        public double Axis2Pos { get; set; }
        public double Axis3Pos { get; set; }
    }
}
