/*
 * A Success result that also carries a Point; it starts as failed.
 */
using LanreFen.BlueFire.Core.Math;

namespace LanreFen.BlueFire.Core.Framework;

public class PointSuccess : Success
{
    public Point Point { get; set; }

    public PointSuccess() : base()
    {
    }
}
