/*
 * Produces a smoothed copy of a cylindrical feature's contact points, recomputing it only when the
 * object is marked dirty and otherwise returning the cached list. On a rebuild, the FilterPoints
 * getter copies the raw points, skipping any flagged by the outlier-removal object. It maps the
 * ball centers through a feature transform, runs the math tools manager's CylindricalFilter and
 * trims end points so the lengths match. It then writes the filtered centers back into the copies.
 * The numeric property setters mark the object dirty only on a real change, which forces the next
 * FilterPoints read to rebuild.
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
    class PCDMISFilterCylindricalObj : PCDMISFilterObj, IFilterCylindrical, IFilterOutlierRemoval
    {
        /// <summary>
        /// Set only by the second constructor. When non-null, it decides which input points are
        /// skipped and supplies the center and vector for the transform, ahead of m_FeatureCenter
        /// and m_FeatureVector.
        /// </summary>
        private IOutlierRemoval m_OutlierRemoval;
        private double m_dCutoffFrequency;
        private double m_dCutoffWavelength;
        /// <summary>
        /// Held as a double but truncated to a whole point count when filtering, and overwritten
        /// with the width the filter hands back.
        /// </summary>
        private double m_dFilterWidth;
        /// <summary>
        /// Null when built from an outlier-removal object; used for the transform only when both
        /// this and m_FeatureVector are non-null.
        /// </summary>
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
        public PCDMISFilterCylindricalObj(PCDMISMathToolsManager i_MathToolsMgr, Point3 i_Center , Point3 i_Vector , 
                                          SerializableList<IPoint> i_RawPoints, SerializableList<IPoint> i_FilteredPoints)
            :base(i_MathToolsMgr,i_RawPoints,i_FilteredPoints)
        {
            m_FeatureCenter = i_Center ;
            m_FeatureVector = i_Vector ;
            m_OutlierRemoval = null ;
            // A cutoff of 50 becomes an angular step of 2π/50 ≈ 0.1257 in the getter, and the
            // width is three points.
            m_dCutoffFrequency = 50.0;
            m_dFilterWidth = 3;
        }

        //***************************************************************************
        //Constructor.
        //Arguments:
        //      i_MathToolsMgr:     handle to the math tools manager object.
        //      i_OutlierRemoval:   outlier removal object.
        //***************************************************************************
        public PCDMISFilterCylindricalObj(PCDMISMathToolsManager i_MathToolsMgr, IOutlierRemoval i_OutlierRemoval,
                                          SerializableList<IPoint> i_RawPoints, SerializableList<IPoint> i_FilteredPoints)
            :base(i_MathToolsMgr,i_RawPoints,i_FilteredPoints)
        {
            // Without a center or vector, the transform comes from the outlier-removal object, or
            // from a reset default Transform if that object is null.
            m_FeatureCenter = null;
            m_FeatureVector = null;
            m_OutlierRemoval = i_OutlierRemoval ;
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
                int iColumnCount ;
                int iContactPointsIndex ;
                int iFilterWidth ;
                int iListIndex ;
                Transform featureTransform ;
                IOutlierRemoval outlierRemoval ;
                List<Point3> filteredPoints = null;
                int lIndex ;
                double lfDeltaTheta ;
                double m_dCutoffWavelengthTemp = 0.0;
                bool lRemoveOutliers ;

                // The count is read through the virtual InputPoints property, while the copy loop
                // reads m_InputPoints directly.
                if (InputPoints != null)
                {
                    iColumnCount = InputPoints.Count;
                }
                else
                {
                    iColumnCount = 0;
                }
                if ( m_bIsDirty)
                {                    
                    // The flag is cleared before any work, so if a step below throws, the next
                    // read returns whatever the list holds instead of retrying.
                    m_bIsDirty = false ;
                    if (iColumnCount > 0)
                    {                        
                        lRemoveOutliers = false ;
                        m_FilterPoints.Clear() ;
                        outlierRemoval = m_OutlierRemoval;
                        if (outlierRemoval != null)
                        {
                            // RemoveOutliers receives this filter and the manager; only a return
                            // of exactly 1 turns on the per-point skip, and any other result keeps
                            // every point.
                            lRemoveOutliers = outlierRemoval.RemoveOutliers(this, m_MathToolsMgr) == 1;
                        }

                        iListIndex = -1;
                        // The foreach casts each element to IContactPoint, so an input element of
                        // another IPoint type throws InvalidCastException.
                        foreach (IContactPoint rawPoint in m_InputPoints)
                        {
                            // Because of short-circuiting, iListIndex advances only when outliers
                            // are removed, and then once per raw point, so OutlierIndex is read by
                            // raw-list position from 0. With 10 raw points and positions 2 and 5
                            // flagged, 8 copies are kept.
                            if (!lRemoveOutliers || !m_OutlierRemoval.OutlierIndex[++iListIndex])
                            {
                                IContactPoint newPoint;
                                // Each kept point is a new Contact point filled by Copy, so the
                                // output list holds different objects from the input list.
                                newPoint = (IContactPoint)ToolkitFactory.GetInstance().CreateIPoint("Contact");
                                newPoint.Copy(rawPoint);
                                m_FilterPoints.Add(newPoint);
                            }
                        }
                        // With the filter inactive, the result is just the kept copies with their
                        // measured centers.
                        if (m_bIsFilterActive)
                        {
                            List<Point3> surfacePoints_InPlane = new List<Point3>();
                            filteredPoints = new List<Point3>();
                            double lfCutoffFrequency = 0.0; ;
                            // The count handed to the filter is that of the kept points, which can
                            // be smaller than the raw count.
                            iColumnCount = m_FilterPoints.Count;
                            iFilterWidth = 0;                            

                            outlierRemoval = m_OutlierRemoval ;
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
                                // Centers are mapped forward in the same order as m_FilterPoints,
                                // so the filter results can be matched back by index.
                                surfacePoints_InPlane.Add(featureTransform.TransformPointForward(0, rawPoint.MeasBallCenter));
                            }
                            
                            m_dCutoffWavelengthTemp = m_dFilterWidth;
                            if ((m_dCutoffWavelengthTemp > 0))
                            {
                                // Truncation toward zero: a width of 3.9 becomes 3 points, and
                                // zero or a negative value becomes 0.
                                iFilterWidth = (int)m_dCutoffWavelengthTemp;
                            }
                            else
                            {
                                iFilterWidth = 0;
                            }

                            double m_dCutoffFrequencyTemp = m_dCutoffFrequency;
                            if ((m_dCutoffFrequencyTemp > 0))
                            {
                                lfCutoffFrequency = m_dCutoffFrequencyTemp;
                                // The frequency becomes an angular step in radians; 50 gives 2π/50
                                // ≈ 0.1257.
                                lfDeltaTheta = 2 * Math.PI / lfCutoffFrequency;
                            }
                            else
                            {
                                lfCutoffFrequency = 0;
                                lfDeltaTheta = 0;
                            }
                            // The variable passed as the cutoff-frequency argument holds this
                            // angular step, not the frequency itself.
                            lfCutoffFrequency = lfDeltaTheta;
                            // With both width and step at zero, the call is skipped and
                            // filteredPoints stays empty. The count checks below then fail for a
                            // non-empty list, so the points keep their unfiltered centers.
                            if ((iFilterWidth > 0) || (lfCutoffFrequency > 0.0))
                            {
                                /// <summary>
                                /// CylindricalFilter 
                                /// </summary>
                                /// <param name="i_iNumPoints"> number of points</param>
                                /// <param name="io_iFilterWidth">   point filter width</param>
                                /// <param name="i_lfCutoffWavelength">   cutoff wavelength</param>
                                /// <param name="io_lfCutoffFrequency">   cutoff frequency</param>
                                /// <param name="i_CDesPoints">   the design points</param>
                                /// <param name="o_CFilteredPoints"> the filtered points</param>
                                /// <returns></returns>
                                m_MathToolsMgr.CylindricalFilter(ref iColumnCount,ref iFilterWidth,0,ref lfCutoffFrequency,
                                                                 surfacePoints_InPlane,ref filteredPoints);
                            }

                            // The width passed by ref is written straight to the field.
                            // FilterWidth then reports the width the filter used, without marking
                            // the object dirty.
                            m_dFilterWidth = iFilterWidth;
                            // If the filter dropped iFilterWidth points at each end, the same
                            // number is removed from each end of the contact list. For example,
                            // 100 points with width 3 and 94 results trims 3 from the front and 3
                            // from the back, leaving 94 points.
                            if (m_FilterPoints.Count == filteredPoints.Count + 2 * iFilterWidth)
                            {
                                for (iContactPointsIndex = 0; iContactPointsIndex < iFilterWidth; iContactPointsIndex++)
                                {
                                    m_FilterPoints.RemoveAt(m_FilterPoints.Count - 1);
                                    m_FilterPoints.RemoveAt(0);
                                }                                
                            }

                            iColumnCount = 0;
                            // Filtered centers are written back only when the counts match one to
                            // one. Otherwise the returned list holds the unfiltered copies.
                            if(m_FilterPoints.Count == filteredPoints.Count)
                            {
                                foreach(IContactPoint point in m_FilterPoints)
                                {
                                    lIndex = iColumnCount++;
                                    // Each result is mapped back through the same transform and
                                    // copied into the contact point's existing ball center.
                                    point.MeasBallCenter.Copy(featureTransform.TransformPointBack(0, filteredPoints[lIndex]));
                                }
                            }
                        }
                        // Keeps this object reachable by the garbage collector up to this point,
                        // after all the calls that use its fields.
                        GC.KeepAlive(this);
                        return m_FilterPoints;
                    }
                    else
                    {
                        // The cache is emptied and null is returned. Because the dirty flag is
                        // already cleared, later reads return the empty list until something marks
                        // the object dirty again.
                        m_FilterPoints.Clear() ;
                        return null;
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
        public virtual double CutoffFrequency {
            get
            {
                return m_dCutoffFrequency;
            }
            set
            {
                // Assigning the value already held does not mark the object dirty, so it forces no
                // rebuild.
                if (m_dCutoffFrequency != value)
                {
                    m_bIsDirty = true;
                }
                m_dCutoffFrequency = value;
            }
        }
        public virtual double CutoffWavelength {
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
        public virtual double FilterWidth {
            get
            {
                return m_dFilterWidth;
            }

            set
            {
                // The getter overwrites this field with the width the filter returned. After a
                // run, assigning the original width again can therefore count as a change.
                if (m_dFilterWidth != value)
                {
                    m_bIsDirty = true;
                }
                m_dFilterWidth = value;
            }
        }
    }
}
