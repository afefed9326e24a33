/*
 * Produces a Gaussian-smoothed copy of a feature's contact points, rebuilding it only when the
 * object is marked dirty and otherwise returning the cached list. On a rebuild, the FilterPoints
 * getter copies the raw points, skipping those flagged by the outlier-removal object, and maps
 * them through a feature transform. It then runs either the math tools manager's ISOPolarFilter or
 * its ISOLinearFilter, chosen by the PolarFilter flag, and writes the filtered centers back into
 * the copies. The polar path takes its cutoff from CutoffFrequency, and the linear path takes it
 * from CutoffWavelength. Every property setter marks the object dirty only when the value actually
 * changes.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CytaVik.Toolkit;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.Command ;
using CytaVik.Toolkit.Command.CommandData;

namespace PCDToolkitWrapper
{
    class PCDMISFilterGaussObj : PCDMISFilterObj, IFilterGauss, IFilterOutlierRemoval
    {
        /// <summary>
        /// Non-null only when built by the second constructor. It then controls outlier skipping
        /// and supplies the transform's center and vector, ahead of the feature center and vector.
        /// </summary>
        private IOutlierRemoval m_OutlierRemoval;
        /// <summary>
        /// Starts true in both constructors, so the polar path is used unless PolarFilter is set to
        /// false.
        /// </summary>
        private bool m_bIsPolarFilter;
        private double m_dCutoffFrequency;        
        /// <summary>
        /// Never set by a constructor, so it starts at 0.0. The linear path then passes a zero
        /// wavelength unless CutoffWavelength is assigned.
        /// </summary>
        private double m_dCutoffWavelength;
        /// <summary>
        /// Truncated to a whole point count when filtering and replaced by the width the chosen
        /// filter returns.
        /// </summary>
        private double m_dFilterWidth;
        private Point3 m_FeatureCenter;
        private Point3 m_FeatureVector;

        //***************************************************************************
        //Constructor.
        //Arguments:
        //      i_MathToolsMgr: handle to the math tools manager object.
        //      i_Center:       feature center point
        //      i_Vector:       feature vector
        //      i_RawPoints:    unfiltered surface sample points (no outliers removed)
        //      i_FilteredPoints:   filtered surface sample points (initial = i_RawPoints)
        //***************************************************************************
        public PCDMISFilterGaussObj(PCDMISMathToolsManager i_MathToolsMgr, Point3 i_Center, Point3 i_Vector,
                                          SerializableList<IPoint> i_RawPoints, SerializableList<IPoint> i_FilteredPoints)
            :base(i_MathToolsMgr,i_RawPoints,i_FilteredPoints)
        {
            m_FeatureCenter = i_Center;
            m_FeatureVector = i_Vector;
            m_OutlierRemoval = null;
            // Defaults: polar filtering, cutoff frequency 50, which the getter turns into an
            // angular step of 2π/50 ≈ 0.1257, and a width of three points.
            m_bIsPolarFilter = true;
            m_dCutoffFrequency = 50.0;
            m_dFilterWidth = 3;
        }

        //***************************************************************************
        //Constructor.
        //Arguments:
        //      i_MathToolsMgr:     handle to the math tools manager object.
        //      i_OutlierRemoval:   outlier removal object.
        //***************************************************************************
        public PCDMISFilterGaussObj(PCDMISMathToolsManager i_MathToolsMgr, IOutlierRemoval i_OutlierRemoval,
                                          SerializableList<IPoint> i_RawPoints, SerializableList<IPoint> i_FilteredPoints)
            :base(i_MathToolsMgr,i_RawPoints,i_FilteredPoints)
        {
            // With no feature center or vector, the transform comes from the outlier-removal
            // object, or is a reset default Transform if that object is null.
            m_FeatureCenter = null ;
            m_FeatureVector = null ;
            m_OutlierRemoval = i_OutlierRemoval;
            m_bIsPolarFilter = true;
            m_dCutoffFrequency = 50.0;
            m_dFilterWidth = 3;
        }

        //**********************************************
        //IFilter Interface Implementation.
        //**********************************************
        public override SerializableList<IPoint> FilterPoints
        {
            get
            {
                int iColumnCount;
                int iContactPointsIndex;
                int iFilterWidth;
                int iListIndex ;
                Transform featureTransform ;
                IOutlierRemoval outlierRemoval ;
                
                int lIndex ;
                double lfCutoffFrequency ;
                double lfDeltaTheta ;
                double m_dCutoffFrequencyTemp;
                double m_dCutoffWavelengthTemp;
                double lfCutoffWavelength = 0.0;
                double lfCutoffWavelengthTemp = 0.0 ;
                bool lbRemoveOutlier ;
                List<Point3> filteredPoints = null;
                
                List<Point3> surfacePoints_InPlane ;
                List<Point3> surfaceNormals_InPlane ;
                List<double> radii;

                if (this.InputPoints != null)
                {
                    iColumnCount = this.InputPoints.Count;
                }
                else
                {
                    iColumnCount = 0;
                }
                if ( m_bIsDirty)
                {
                    // The flag is cleared before any work, so a throw partway through leaves later
                    // reads returning the partly built list instead of recomputing.
                    m_bIsDirty = false ;
                    if (iColumnCount > 0)
                    {
                        lbRemoveOutlier = false;
                        m_FilterPoints.Clear() ;
                        outlierRemoval = m_OutlierRemoval;
                        if (outlierRemoval != null)
                        {
                            // Only a return of exactly 1 enables the per-point skip below; any
                            // other value keeps all points.
                            lbRemoveOutlier = m_OutlierRemoval.RemoveOutliers(this, m_MathToolsMgr) == 1;
                        }

                        iListIndex = -1;
                        // Each element is cast to IContactPoint, so an input element of another
                        // IPoint type throws InvalidCastException.
                        foreach (IContactPoint rawPoint in m_InputPoints)
                        {
                            // Short-circuiting means iListIndex moves only when outliers are
                            // removed, and then once per raw point, so OutlierIndex is indexed by
                            // position in the raw list. With 8 raw points and positions 0 and 7
                            // flagged, 6 copies remain.
                            if (!lbRemoveOutlier || !m_OutlierRemoval.OutlierIndex[++iListIndex])
                            {
                                IContactPoint newPoint ;
                                // New Contact points filled by Copy make up the output, so the
                                // list never holds the raw point objects themselves.
                                newPoint = (IContactPoint)ToolkitFactory.GetInstance().CreateIPoint("Contact");
                                newPoint.Copy(rawPoint);
                                m_FilterPoints.Add(newPoint);
                            }
                        }

                        // When the filter is inactive, the output is the kept copies with measured
                        // centers unchanged.
                        if (this.m_bIsFilterActive)
                        {
                            surfacePoints_InPlane = new List<Point3>();
                            surfaceNormals_InPlane = new List<Point3>();                            
                            radii = new List<double>();
                            
                            filteredPoints = new List<Point3>();
                            lfCutoffFrequency = 0;
                            // The filter count is the number of kept points, after outlier
                            // skipping.
                            iColumnCount = m_FilterPoints.Count;
                            iFilterWidth = 0;
                            
                            outlierRemoval = m_OutlierRemoval;
                            // Transform precedence: the outlier-removal object's initial vector
                            // and center first, then the feature vector and center if both are
                            // set, then a reset default.
                            if (outlierRemoval != null)
                            {
                                featureTransform = new Transform(m_OutlierRemoval.InitialVector,outlierRemoval.InitialCenter);
                            }
                            else if (m_FeatureCenter != null && m_FeatureVector != null)
                            {
                                featureTransform = new Transform(m_FeatureVector,m_FeatureCenter);                                
                            }
                            else
                            {
                                featureTransform = new Transform();
                                featureTransform.Reset() ;
                            }
                            
                            foreach (IContactPoint rawPoint in m_FilterPoints)
                            {
                                // The three lists are filled in the order of m_FilterPoints, so
                                // index i in each refers to the same contact point. Only the point
                                // list is passed to the filter calls below.
                                surfacePoints_InPlane.Add(featureTransform.TransformPointForward(0,rawPoint.MeasBallCenter));
                                surfaceNormals_InPlane.Add(featureTransform.TransformPointForward(featureTransform.Direction1,rawPoint.MeasVector));
                                radii.Add(rawPoint.ProbeRadius);
                            }

                            m_dCutoffWavelengthTemp = m_dFilterWidth;
                            if ((m_dCutoffWavelengthTemp > 0))
                            {
                                // Truncates toward zero: 2.6 gives 2 points, and zero or negative
                                // values give 0.
                                iFilterWidth = (int)m_dCutoffWavelengthTemp;
                            }
                            else
                            {
                                iFilterWidth = 0;
                            }
                            if (m_bIsPolarFilter)
                            {
                                m_dCutoffFrequencyTemp = m_dCutoffFrequency;
                                if ((m_dCutoffFrequencyTemp > 0))
                                {
                                    lfCutoffFrequency = m_dCutoffFrequencyTemp;
                                    // Converts the frequency to an angular step in radians: 50
                                    // gives 2π/50 ≈ 0.1257.
                                    lfDeltaTheta = 2 * Math.PI / lfCutoffFrequency;
                                }
                                else
                                {
                                    lfCutoffFrequency = 0;
                                    lfDeltaTheta = 0;
                                }
                                // The polar filter receives this angular step in its wavelength
                                // argument.
                                lfCutoffWavelength = lfDeltaTheta;
                                // The frequency and the step are positive together, so this test
                                // matches one on the step. With width and frequency both zero, the
                                // filter is skipped and filteredPoints stays empty.
                                if ((iFilterWidth > 0) || (lfCutoffFrequency > 0.0))
                                {
                                    /// <summary>
                                    /// ISOPolarFilter
                                    /// </summary>
                                    /// <param name="i_iNumPoints">number of surface points </param>
                                    /// <param name="io_iFilterWidth">filter width in points</param>
                                    /// <param name="i_lfInitRadiusAngle">   inside polar radius angle</param>
                                    /// <param name="io_lfCutoffFrequency"> cutoff frequency</param>
                                    /// <param name="i_CDesPoints"> parameter of ad_i_array points to filter</param>
                                    /// <param name="o_CFilteredPoints"> filtered points</param>
                                    /// <returns></returns>
                                    m_MathToolsMgr.ISOPolarFilter(ref iColumnCount, ref iFilterWidth, 0, ref lfCutoffWavelength,
                                                                  surfacePoints_InPlane, ref filteredPoints);
                                }
                                // The width written back here is the one the polar filter
                                // returned, and no dirty flag is set. This branch trims no end
                                // points, so filtered centers are written back only if the filter
                                // returns one point per contact point.
                                m_dFilterWidth = iFilterWidth;
                            }
                            else
                            {
                                lfCutoffWavelengthTemp = m_dCutoffWavelength;
                                // A zero or negative wavelength is passed as 0. With the default
                                // width of 3, the linear filter still runs even when the
                                // wavelength is 0.
                                if ((lfCutoffWavelengthTemp > 0))
                                {
                                    lfCutoffWavelength = lfCutoffWavelengthTemp;
                                }
                                else
                                {
                                    lfCutoffWavelength = 0;
                                }
                                if ((iFilterWidth > 0) || (lfCutoffWavelength > 0.0))
                                {
                                    /// <summary>
                                    /// ISOLinearFilter
                                    /// </summary>
                                    /// <param name="i_iNumPoints">number of surface points </param>
                                    /// <param name="io_iFilterWidth">filter width in points: (io_lfCutoffWavelength/i_lfInitStepAngle)</param> 
                                    /// <param name="i_lfInitStepAngle">   inside polar radius angle</param>
                                    /// <param name="io_lfCutoffWavelength"> cutoff wavelength</param>
                                    /// <param name="i_CDesPoints">a_i_array points to designate the filter </param>
                                    /// <param name="o_CFilteredPoints">filtered points</param>
                                    /// <returns></returns>
                                    m_MathToolsMgr.ISOLinearFilter(ref iColumnCount, ref iFilterWidth, 0, ref lfCutoffWavelength,
                                                                   surfacePoints_InPlane, ref filteredPoints);
                                }                                
                                // Stores the width the linear filter returned, without marking the
                                // object dirty.
                                m_dFilterWidth = iFilterWidth;

                                // If the linear filter dropped iFilterWidth points at each end,
                                // the contact list is trimmed to match. For example, 60 points
                                // with width 4 and 52 results removes 4 from each end.
                                if (m_FilterPoints.Count == filteredPoints.Count + 2 * iFilterWidth)
                                {
                                    for (iContactPointsIndex = 0; iContactPointsIndex < iFilterWidth; iContactPointsIndex++)
                                    {
                                        m_FilterPoints.RemoveAt(m_FilterPoints.Count - 1);
                                        m_FilterPoints.RemoveAt(0);
                                    }
                                }
                            }

                            iColumnCount = 0 ;
                            // Centers are written back only on a one-to-one count match. Otherwise
                            // the returned list keeps the unfiltered copies.
                            if (m_FilterPoints.Count == filteredPoints.Count)
                            {
                                foreach (IContactPoint point in m_FilterPoints)
                                {
                                    lIndex = iColumnCount++;
                                    // Each result is mapped back through the same transform and
                                    // copied into the contact point's existing ball center.
                                    point.MeasBallCenter.Copy(featureTransform.TransformPointBack(0, filteredPoints[lIndex]));
                                }
                            }
                        }
                        // Keeps this object reachable by the garbage collector until this point,
                        // after the filter calls that use its fields.
                        System.GC.KeepAlive(this);
                        return m_FilterPoints;
                    }
                    else
                    {
                        // Empties the cache and returns null. With the flag already cleared, later
                        // reads return the empty list until the object is dirtied again.
                        m_FilterPoints.Clear() ;
                        return null ;
                    }
                }
                return m_FilterPoints ;
            }
        }
        //***************************************************************************
        //Getter to retrieve the associated OutlierRemoval object.
        //Arguments: 
        //  o_OutlierRemoval - reference to the object.
        //***************************************************************************
        public virtual IOutlierRemoval OutlierRemoval 
        {
            get
            {
                return m_OutlierRemoval;
            }
        }
        public virtual bool PolarFilter
        {
            get
            {
                return m_bIsPolarFilter;
            }

            set
            {
                // Switching between polar and linear filtering forces a rebuild on the next
                // FilterPoints read.
                if (m_bIsPolarFilter != value)
                {
                    m_bIsDirty = true;
                }
                m_bIsPolarFilter = value;
            }
        }
        public virtual double CutoffFrequency 
        {
            get
            {
                return m_dCutoffFrequency;
            }
            set
            {
                if (m_dCutoffFrequency != value)
                {
                    m_bIsDirty = true;
                }
                m_dCutoffFrequency = value;
            }
        }
        public virtual double CutoffWavelength 
        {
            get
            {
                return m_dCutoffWavelength;
            }

            set
            {
                if (m_dCutoffWavelength != value)
                {
                    m_bIsDirty = true;
                }
                m_dCutoffWavelength = value;
            }
        }
        public virtual double FilterWidth 
        {
            get
            {
                return m_dFilterWidth;
            }

            set
            {
                // The getter replaces this field with the filter's returned width. After a run,
                // reassigning the earlier width can therefore count as a change and mark the
                // object dirty.
                if (m_dFilterWidth != value)
                {
                    m_bIsDirty = true;
                }
                m_dFilterWidth = value;
            }
        }
    }
}
