/*
 * Builds a uniform-kernel filtered copy of contact points inside the FilterPoints getter. It first
 * optionally removes outliers, then copies the kept input points into the inherited filter buffer,
 * and then, if the filter is active, smooths their ball centres with the math tools manager's
 * KernelFilter. This happens only while the dirty flag is set, and otherwise the cached buffer
 * comes back unchanged. FilterWidth, SmoothingParameter and PolarFilter raise the flag only when
 * their value changes.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Features;

namespace PCDToolkitWrapper 
{
    class PCDMISFilterUniformObj : PCDMISFilterObj, IFilterUniform, IFilterOutlierRemoval
    {
        private IOutlierRemoval m_OutlierRemoval;
        private bool m_bIsPolarFilter;
        private double m_dFilterWidth;
        private double m_dSmoothParm;

        //---------------------------------------------------------------------

        public PCDMISFilterUniformObj(PCDMISMathToolsManager i_MathToolsMgr, IOutlierRemoval i_OutlierRemoval, SerializableList<IPoint> i_RawPoints, SerializableList<IPoint> i_FilteredPoints) : base(i_MathToolsMgr, i_RawPoints, i_FilteredPoints)
        {
            m_OutlierRemoval = i_OutlierRemoval;
            // The width starts at 3.0 and smoothing at 0.0. Polar filtering starts false.
            m_dFilterWidth = 3.0;
            m_dSmoothParm = 0.0;
        }

        //---------------------------------------------------------------------

        public override SerializableList<IPoint> FilterPoints
        {
            get
            {
                List<Point3> ptsVector = null;
                List<Point3> ptsVectorOut = null;
                double parameters;
                double dFilterWidth;
                int numRaw;
                int kernelFilterWidth = 0;

                if (m_InputPoints != null)
                {
                    numRaw = m_InputPoints.Count;
                }
                else
                {
                    numRaw = 0;
                }

                if (m_bIsDirty)
                {
                    // Clearing the flag first means later reads reuse this buffer until a setter
                    // changes a value.
                    m_bIsDirty = false;

                    if (numRaw > 0)
                    {
                        bool bDoOutlierRemoval = false;

                        m_FilterPoints.Clear();

                        if (m_OutlierRemoval != null)
                        {
                            // Only a result of 1 makes the OutlierIndex flags apply; any other
                            // result keeps every point.
                            if (m_OutlierRemoval.RemoveOutliers(this, m_MathToolsMgr) == 1)
                            {
                                bDoOutlierRemoval = true;
                            }
                        }

                        // The index begins at -1 and is incremented before each use, so the first
                        // input reads entry 0. OutlierIndex therefore needs at least one entry per
                        // input point, or indexing throws.
                        int outIndexIter = -1;

                        foreach (IContactPoint inputPoint in m_InputPoints)
                        {
                            bool bObtainedRmVal;

                            if (bDoOutlierRemoval == true)
                            {
                                List<bool> x = m_OutlierRemoval.OutlierIndex;
                                outIndexIter++;
                                // A true entry means the point is an outlier and is left out of
                                // the buffer.
                                bObtainedRmVal = !x[outIndexIter];
                            }
                            else
                            {
                                bObtainedRmVal = true;
                            }

                            if( bObtainedRmVal == true)
                            {
                                // Each kept point is copied into a new contact point, so the
                                // filter alters only the copies. An input that is not an
                                // IContactPoint makes the cast throw.
                                IContactPoint newPoint = (IContactPoint) ToolkitFactory.GetInstance().CreateIPoint("CONTACT");
                                newPoint.Copy(inputPoint);
                                m_FilterPoints.Add(newPoint);
                            }
                        }

                        if (m_bIsFilterActive)
                        {
                            ptsVector = new List<Point3>();
                            ptsVectorOut = new List<Point3>();
                            int numOutput;
                            numOutput = m_FilterPoints.Count;
                            int i = 0;

                            foreach (IContactPoint fPoint in m_FilterPoints)
                            {
                                ptsVector.Add(new Point3(fPoint.MeasBallCenter));
                            }

                            dFilterWidth = m_dFilterWidth;
                           
                            // The int cast truncates positive widths, so 4.9 gives 4. Zero or
                            // negative widths give 0.
                            if (dFilterWidth > 0.0)
                            {
                                parameters = dFilterWidth;
                            }
                            else
                            {
                                parameters = 0.0;
                            }

                            kernelFilterWidth = (int)parameters;
                            parameters = Math.Abs(m_dSmoothParm);

                            // The constant 0 is the only argument that differs from the triangle
                            // filter's call, which passes 1. The count and the width go by
                            // reference and can be changed by the call.
                            m_MathToolsMgr.KernelFilter(ref numOutput, ref kernelFilterWidth, 0.0, ref parameters, ptsVector, ref ptsVectorOut, 0, m_bIsPolarFilter);
                            // The returned width is stored directly, bypassing the setter, so the
                            // buffer stays clean. If the call leaves the truncated value
                            // unchanged, a width of 4.9 reads back as 4 after the pass.
                            m_dFilterWidth = kernelFilterWidth;

                            i = 0;

                            // Smoothed centres are applied only when the output count matches the
                            // buffer. Otherwise the unsmoothed copies are returned.
                            if (m_FilterPoints.Count == ptsVectorOut.Count)
                            {
                                foreach (IContactPoint fPoint in m_FilterPoints)
                                {
                                    fPoint.MeasBallCenter.Copy(ptsVectorOut[i++]);
                                }
                            }
                        }

                        return m_FilterPoints;
                    }
                    else
                    {
                        // With no input points the buffer is emptied and the caller gets null.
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

        public virtual bool PolarFilter
        {
            // The bool crosses into unmanaged code as one byte.
            [return: MarshalAs(UnmanagedType.U1)]
            get { return m_bIsPolarFilter; }
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
                // Setting the same polar mode again does not invalidate the cached buffer.
                if (m_bIsPolarFilter != value)
                {
                    m_bIsDirty = true;
                }

                m_bIsPolarFilter = value;
            }
        }

        //---------------------------------------------------------------------

        public virtual IOutlierRemoval OutlierRemoval
        {
            get { return m_OutlierRemoval; }
        }

        //---------------------------------------------------------------------

        public virtual double FilterWidth
        {
            get { return m_dFilterWidth; }
            set
            {
                // A changed width forces a rebuild on the next FilterPoints read.
                if (m_dFilterWidth != value)
                {
                    m_bIsDirty = true;
                }

                m_dFilterWidth = value;
            }
        }

        //---------------------------------------------------------------------

        public virtual double SmoothingParameter
        {
            get { return m_dSmoothParm; }
            set
            {
                // A changed smoothing value forces a rebuild on the next read.
                if (m_dSmoothParm != value)
                {
                    m_bIsDirty = true;
                }

                m_dSmoothParm = value;
            }
        }
    }
}
