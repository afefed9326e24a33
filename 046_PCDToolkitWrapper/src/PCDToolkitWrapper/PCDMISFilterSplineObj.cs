/*
 * Produces a spline-smoothed copy of contact points. The FilterPoints getter rebuilds the
 * inherited filter buffer from the input points only while the dirty flag is set. When the filter
 * is active, it runs the ball centres through the math tools manager's SplineFilter and writes the
 * smoothed centres back. The SmoothingParameter setter is what raises the dirty flag in this
 * class. The outlier removal object is stored and exposed, but this getter does not apply it.
 */
using System;
using System.Collections.Generic;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Features;

namespace PCDToolkitWrapper 
{
    class PCDMISFilterSplineObj : PCDMISFilterObj, IFilterSpline, IFilterOutlierRemoval
    {
        private IOutlierRemoval m_OutlierRemoval;
        private double m_dSmoothParm;

        //---------------------------------------------------------------------

        public PCDMISFilterSplineObj(PCDMISMathToolsManager i_MathToolsMgr, IOutlierRemoval i_OutlierRemoval, SerializableList<IPoint> i_RawPoints, SerializableList<IPoint> i_FilteredPoints) : base(i_MathToolsMgr, i_RawPoints, i_FilteredPoints)
        {
            m_OutlierRemoval = i_OutlierRemoval;
            m_dSmoothParm = 0.0;
        }

        //---------------------------------------------------------------------

        public override SerializableList<IPoint> FilterPoints
        {
            get 
            {
                List<Point3> inputXyzs;
                List<Point3> outputXyzs = null;
                int numInput;

                if (m_InputPoints != null)
                {
                    numInput = m_InputPoints.Count;
                }
                else
                {
                    numInput = 0;
                }

                if (m_bIsDirty)
                {
                    double tempSmoothingParam;

                    // The flag is cleared before the rebuild, so another read with no setter
                    // change returns the same buffer without calling the filter again.
                    m_bIsDirty = false;

                    // With no input points the getter returns null rather than an empty list, and
                    // the previous buffer contents are cleared.
                    if (numInput > 0)
                    {
                        m_FilterPoints.Clear();

                        // Each point is copied into a new factory-made contact point, so filtering
                        // changes only the copies and never the input points. An element that is
                        // not an IContactPoint makes the cast throw.
                        foreach (IContactPoint inputPoint in m_InputPoints)
                        {
                            IContactPoint newPoint = (IContactPoint)ToolkitFactory.GetInstance().CreateIPoint("CONTACT");

                            newPoint.Copy(inputPoint);
                            m_FilterPoints.Add(newPoint);
                        }

                        if (m_bIsFilterActive)
                        {
                            int numOutput;
                            int i;

                            inputXyzs = new List<Point3>();
                            outputXyzs = new List<Point3>();

                            numOutput = m_FilterPoints.Count;

                            foreach (IContactPoint fPoint in m_FilterPoints)
                            {
                                inputXyzs.Add(new Point3(fPoint.MeasBallCenter));
                            }

                            // The filter always receives a non-negative value, so a stored -0.5 is
                            // passed as 0.5.
                            tempSmoothingParam = Math.Abs(m_dSmoothParm);

                            if (m_MathToolsMgr.SplineFilter(numOutput, inputXyzs, ref outputXyzs, ref tempSmoothingParam) == 1)
                            {
                                // On a result of 1, the value handed back by the filter replaces
                                // the stored one directly, bypassing the setter, so the buffer is
                                // not marked dirty again. In the -0.5 example, the property then
                                // reports what SplineFilter returned and no longer reports -0.5.
                                m_dSmoothParm = tempSmoothingParam;
                            }

                            i = 0;

                            // Smoothed centres are written back only when the filter returned
                            // exactly one point per buffer entry. Otherwise the buffer keeps the
                            // unsmoothed copies.
                            if (m_FilterPoints.Count == outputXyzs.Count)
                            {
                                foreach (IContactPoint fPoint in m_FilterPoints)
                                {
                                    fPoint.MeasBallCenter.Copy(outputXyzs[i++]);
                                }
                            }
                        }

                        return m_FilterPoints;
                    }
                    else
                    {
                        m_FilterPoints.Clear();
                        return null;
                    }
                }
                else
                {
                    return m_FilterPoints;
                }

            }
        }

        //---------------------------------------------------------------------

        public virtual IOutlierRemoval OutlierRemoval
        {
            get { return m_OutlierRemoval; }
        }

        //---------------------------------------------------------------------

        public virtual double SmoothingParameter
        {
            get { return m_dSmoothParm; }
            set
            {
                // Assigning the value that is already stored keeps the cached buffer valid.
                if (m_dSmoothParm != value)
                {
                    m_bIsDirty = true;
                }

                m_dSmoothParm = value;
            }
        }
    }
}
