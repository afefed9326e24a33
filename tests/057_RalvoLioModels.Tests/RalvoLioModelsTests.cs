/*
 * Checks the geometry and interval models and the JSON form of features. It covers a rotation with
 * an offset and its inverse, axis setters that keep the frame at unit length, open and closed
 * interval ends under containment, intersection and union, intervals over strings, and a feature
 * list that keeps its concrete type through a "discriminator" property.
 */
using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using RalvoLio.Models;
using RalvoLio.Models.Exceptions;
using RalvoLio.Models.Features;
using Xunit;

public class RalvoLioModelsTests
{
    [Fact]
    public void TransformMovesAPointAndItsInverseBringsItBack()
    {
        var t = Transform3.RotateAboutZ(Math.PI / 2);
        t.Offset = new Point3(10, 0, 0);

        // The point is rotated first and then offset: a quarter turn about Z takes (1,0,0) to
        // (0,1,0), and adding (10,0,0) gives (10,1,0).
        Point3 moved = t * new Point3(1, 0, 0);

        Assert.Equal(10, moved.X, 9);
        Assert.Equal(1, moved.Y, 9);
        Point3 back = t.InverseTransform(moved);
        Assert.Equal(1, back.X, 9);
        Assert.Equal(0, back.Y, 9);
        // Equals with a tolerance of 1e-9 absorbs the floating-point rounding left by the pi/2
        // rotation.
        Assert.True((t * t.Inverse()).Equals(new Transform3(), 1e-9));
    }

    [Fact]
    public void AxesSetOffSquareStayUnitAndAnglesIgnoreLength()
    {
        Assert.Equal(0, Vector3.AngleBetween(new Vector3(1, 0, 0), new Vector3(3, 0, 0)), 9);

        var byX = new Transform3();
        // (1,1,0) has length √2 and is not along X, yet the derived Z axis must still come out
        // with length 1.
        byX.SetXAxis(new Vector3(1, 1, 0));
        var byY = new Transform3();
        byY.SetYAxis(new Vector3(1, 1, 0));

        Assert.Equal(1, byX.GetZAxis().Magnitude(), 9);
        Assert.Equal(1, byY.GetZAxis().Magnitude(), 9);
    }

    [Fact]
    public void IntervalsContainIntersectAndRefuseADisjointUnion()
    {
        var closed = new Interval<double>(new IntervalValue<double>(1, IntervalValueType.Inclusive), new IntervalValue<double>(5, IntervalValueType.Inclusive));
        var open = new Interval<double>(new IntervalValue<double>(5, IntervalValueType.Exclusive), new IntervalValue<double>(9, IntervalValueType.Inclusive));
        var upper = new Interval<double>(new IntervalValue<double>(3, IntervalValueType.Exclusive), new IntervalValue<double>(9, IntervalValueType.Inclusive));

        Assert.True(closed.Contains(5));
        Assert.False(open.Contains(5));
        // At 5 one end is inclusive and the other exclusive, so the intervals share no point.
        // Their intersection is the shared Empty instance and their union throws. Intersecting
        // with (3,9] keeps the tighter end on each side, giving (3,5].
        Assert.False(closed.Intersects(open));
        Assert.Same(Interval<double>.Empty, closed.Intersection(open));
        Assert.Equal(new Interval<double>(new IntervalValue<double>(3, IntervalValueType.Exclusive), new IntervalValue<double>(5, IntervalValueType.Inclusive)), closed.Intersection(upper));
        Assert.Throws<IntervalsMustIntersectException>(() => closed.Union(open));
    }

    [Fact]
    public void IntervalsOverStringsCanBeBuilt()
    {
        var letters = new Interval<string>(new IntervalValue<string>("a", IntervalValueType.Inclusive), new IntervalValue<string>("m", IntervalValueType.Exclusive));

        Assert.True(letters.Contains("c"));
        Assert.False(letters.Contains("m"));
    }

    [Fact]
    public void FeaturesRoundTripThroughTheDiscriminator()
    {
        var features = new List<Feature>
        {
            new Circle { Position = new Point3(1, 2, 3), Normal = new Vector3(0, 0, 1), Diameter = 12.5, InOutSense = InOutSense.Inner },
        };

        string json = JsonConvert.SerializeObject(features);
        Assert.Contains("\"discriminator\":\"Circle\"", json);

        var circle = Assert.IsType<Circle>(JsonConvert.DeserializeObject<List<Feature>>(json)[0]);
        Assert.Equal(12.5, circle.Diameter);
        Assert.Equal(2, circle.Position.Y);
        Assert.Equal(InOutSense.Inner, circle.InOutSense);
    }
}
