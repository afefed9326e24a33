/*
 * Random source for numbers, arrays and 3D geometry. It gives ints and doubles, whole or in
 * ranges, bipolar, Gaussian and geometric draws, sets of unique ints, arrays between bounds or
 * around a mean, points and vectors by range, by extent or around a center, random normals, and
 * list shuffling.
 */
using System;
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Math;

namespace LanreFen.BlueFire.Core.Interfaces
{
    /// <summary> Random generator. </summary>
    public interface IRandom
    {
        int GetInt();

        int GetInt(int max);

        int GetInt(int min, int max);

        int[] GetUniqueInts(int min, int max, int n);

        double GetBipolar();

        double GetDouble();

        double GetDouble(double min, double max);

        double[] GetDoubles(double min, double max, int n);

        /// <summary>
        /// mu and sigma default to 0 and 1, so a call with no arguments draws from the standard
        /// normal distribution.
        /// </summary>
        double GetGaussian(double mu = 0, double sigma = 1);

        int GetGeometric(double probabilityOfSuccess);

        int GetTruncatedGeometric(double probabilityOfSuccess, int min, int max);

        double[] GetArray(double[] min, double[] max);

        double[] GetNormalArray(double[] mean, Matrix standardDeviation);

        Point GetPoint(double min, double max);

        Point GetPoint(Point center, double radius);

        Point GetPoint(double dimenX, double dimenY, double dimenZ);

        Vector GetVector(double min, double max);

        Vector GetVector(double dimenX, double dimenY, double dimenZ);

        NormalVector GetNormal();

        Point[] GetPoints(double min, double max, int n);

        Point[] GetPoints(double dimenX, double dimenY, double dimenZ, int n);

        Point[] GetPoints(Point center, double radius, int n);

        /// <summary>
        /// Returns void and takes the list itself, so it reorders the given list in place.
        /// </summary>
        void Shuffle<T>(List<T> list);
    }
}
