// Stand-in for the random generator of the product's native maths library (LanreFen.BlueFire.Core's IRandom), over a MathNet.Numerics
// random source. HookeJeevesSolver calls only GetInt(min, max) (Hooke-Jeeves exploration order), with max inclusive.
using System;
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Interfaces;
using LanreFen.BlueFire.Core.Math;
using MathNet.Numerics.Random;
using Matrix = LanreFen.BlueFire.Core.Math.Matrix;

namespace BlueFireMath
{
    public class RandomGenerator : IRandom
    {
        private readonly RandomSource _source;

        public RandomGenerator(RandomSource source)
        {
            _source = source;
        }

        public int GetInt(int min, int max) => _source.Next(min, max + 1);

        /// <summary>
        /// In this stub every member except GetInt(min, max) throws NotSupportedException, unlike
        /// the native library's generator, which returns random values.
        /// </summary>
        public int GetInt() => throw NotCalled();
        public int GetInt(int max) => throw NotCalled();
        public int[] GetUniqueInts(int min, int max, int n) => throw NotCalled();
        public double GetBipolar() => throw NotCalled();
        public double GetDouble() => throw NotCalled();
        public double GetDouble(double min, double max) => throw NotCalled();
        public double[] GetDoubles(double min, double max, int n) => throw NotCalled();
        public double GetGaussian(double mu = 0, double sigma = 1) => throw NotCalled();
        public int GetGeometric(double probabilityOfSuccess) => throw NotCalled();
        public int GetTruncatedGeometric(double probabilityOfSuccess, int min, int max) => throw NotCalled();
        public double[] GetArray(double[] min, double[] max) => throw NotCalled();
        public double[] GetNormalArray(double[] mean, Matrix standardDeviation) => throw NotCalled();
        public Point GetPoint(double min, double max) => throw NotCalled();
        public Point GetPoint(Point center, double radius) => throw NotCalled();
        public Point GetPoint(double dimenX, double dimenY, double dimenZ) => throw NotCalled();
        public Vector GetVector(double min, double max) => throw NotCalled();
        public Vector GetVector(double dimenX, double dimenY, double dimenZ) => throw NotCalled();
        public NormalVector GetNormal() => throw NotCalled();
        public Point[] GetPoints(double min, double max, int n) => throw NotCalled();
        public Point[] GetPoints(double dimenX, double dimenY, double dimenZ, int n) => throw NotCalled();
        public Point[] GetPoints(Point center, double radius, int n) => throw NotCalled();
        public void Shuffle<T>(List<T> list) => throw NotCalled();

        private static NotSupportedException NotCalled() => MathServiceProvider.NotCalled("such random value");
    }
}
