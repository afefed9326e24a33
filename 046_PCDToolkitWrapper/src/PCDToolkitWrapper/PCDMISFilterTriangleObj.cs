/*
 * Builds a triangle-kernel filtered copy of contact points in three steps inside the FilterPoints
 * getter. First it applies optional outlier removal, then it copies the surviving input points
 * into the inherited filter buffer, and then, if the filter is active, it smooths their ball
 * centres through the math tools manager's KernelFilter. The work runs only while the dirty flag
 * is set; otherwise the cached buffer is returned. FilterWidth, SmoothingParameter and PolarFilter
 * each set that flag when their value changes.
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
    class PCDMISFilterTriangleObj : PCDMISFilterObj, IFilterTriangle, IFilterOutlierRemoval
    {
        private IOutlierRemoval m_OutlierRemoval;
        private bool m_bIsPolarFilter;
        private double m_dFilterWidth;
        private double m_dSmoothParm;

        //---------------------------------------------------------------------

        public PCDMISFilterTriangleObj(PCDMISMathToolsManager i_MathToolsMgr, IOutlierRemoval i_OutlierRemoval, SerializableList<IPoint> i_RawPoints, SerializableList<IPoint> i_FilteredPoints) : base(i_MathToolsMgr, i_RawPoints, i_FilteredPoints)
        {
            m_OutlierRemoval = i_OutlierRemoval;
            // The width starts at 3.0 and the smoothing value at 0.0. Polar filtering keeps its
            // default of false.
            m_dFilterWidth = 3.0;
            m_dSmoothParm = 0.0;
        }

        //---------------------------------------------------------------------

        public override SerializableList<IPoint> FilterPoints
        {
            get
            {
                List<Point3> inputXyzs = null;
                List<Point3> outputXyzs = null;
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
                    bool bDoOutlierRemoval;

                    // The flag is cleared before the work, so repeated reads reuse the buffer.
                    // Outlier removal runs even when the filter itself is inactive.
                    m_bIsDirty = false;

                    if (numRaw > 0)
                    {
                        int outIndexIter;

                        bDoOutlierRemoval = false;

                        m_FilterPoints.Clear();

                        // 1st, do outlier removal if appropriate for this 
                        // graphic element type (it's an object itself).

                        if (m_OutlierRemoval != null)
                        {
                            // RemoveOutliers receives this filter object and the math tools
                            // manager. Only a result of 1 makes its OutlierIndex flags count; any
                            // other result keeps every input point.
                            if (m_OutlierRemoval.RemoveOutliers(this, m_MathToolsMgr) == 1)
                            {
                                bDoOutlierRemoval = true;
                            }
                        }

                        // 2nd, copy the points that were not removed as
                        // outliers to the filter point buffer 'm_FilterPoints',
                        // since the filter manipulates that buffer, not the
                        // raw point buffer.

                        outIndexIter = -1;

                        // outIndexIter advances once per input point, so OutlierIndex must hold at
                        // least as many entries as there are inputs, or indexing throws. A true
                        // entry marks the point as an outlier, and that point is skipped. For
                        // example, flags [false, true, false] over three inputs keep the first and
                        // third points.
                        foreach (IContactPoint inputPoint in m_InputPoints)
                        {
                            bool bObtainedRmVal;

                            if (bDoOutlierRemoval == true)
                            {
                                List<bool> x = m_OutlierRemoval.OutlierIndex;
                                outIndexIter = outIndexIter + 1;
                                bObtainedRmVal = !x[outIndexIter];
                            }
                            else
                            {
                                bObtainedRmVal = true;
                            }

                            if (bObtainedRmVal == true)
                            {
                                IContactPoint newPoint = (IContactPoint)ToolkitFactory.GetInstance().CreateIPoint("CONTACT");
                                newPoint.Copy(inputPoint);
                                m_FilterPoints.Add(newPoint);
                            }
                        }

                        // 3rd, apply the triangle filter if it is active.

                        if (m_bIsFilterActive)
                        {
                            inputXyzs = new List<Point3>();
                            outputXyzs = new List<Point3>();
                            int numOutput;
                            numOutput = m_FilterPoints.Count;
                            int i;

                            foreach (IContactPoint fPoint in m_FilterPoints)
                            {
                                inputXyzs.Add(new Point3(fPoint.MeasBallCenter));
                            }

                            dFilterWidth = m_dFilterWidth;
                            
                            // Positive widths are truncated by the int cast, so 3.7 becomes 3.
                            // Zero or negative widths become 0.
                            if (dFilterWidth > 0.0)
                            {
                                parameters = dFilterWidth;
                            }
                            else
                            {
                                parameters = 0.0;
                            }

                            kernelFilterWidth = (int)parameters;
                            // The same variable is reused to carry the absolute smoothing value,
                            // so -0.2 is passed as 0.2.
                            parameters = Math.Abs(m_dSmoothParm);

                            // The constant 1 is the only argument that differs from the uniform
                            // filter's call, which passes 0. The point count and the width are
                            // passed by reference, so the call can change them.
                            m_MathToolsMgr.KernelFilter(ref numOutput, ref kernelFilterWidth, 0.0, ref parameters, inputXyzs, ref outputXyzs, 1, m_bIsPolarFilter);
                            // The width handed back is stored directly, bypassing the setter, so
                            // it does not mark the buffer dirty. If the call leaves the truncated
                            // value unchanged, a width set to 3.7 reads back as 3 after the next
                            // pass.
                            m_dFilterWidth = kernelFilterWidth;

                            i = 0;

                            // Filtered centres replace the copies only when the output has one
                            // point per buffer entry. Otherwise the unfiltered survivors are
                            // returned.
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
                        // Empty input leaves an empty buffer, but the caller receives null and not
                        // that buffer.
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
            // The bool is marshalled as a single byte in both directions.
            [return: MarshalAs(UnmanagedType.U1)]
            get { return m_bIsPolarFilter; }
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
                // Only an actual change marks the buffer dirty, so reassigning the current value
                // keeps the cached result.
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
                // Setting the same width again does not force a rebuild.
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
                // Only a changed smoothing value forces a rebuild on the next read.
                if (m_dSmoothParm != value)
                {
                    m_bIsDirty = true;
                }

                m_dSmoothParm = value;
            }
        }
    }
}
