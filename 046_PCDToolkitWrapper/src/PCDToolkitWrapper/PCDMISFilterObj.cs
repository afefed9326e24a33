/*
 * Base filter that holds the raw input list, the output list, the math tools manager and two
 * flags, and supplies the pass-through result. Its FilterPoints getter rebuilds the output as new
 * copies of the inputs whenever the dirty flag is set, and otherwise returns the cached list.
 * Assigning InputPoints or changing Active sets that flag. Derived filters override FilterPoints
 * and share these fields and the flag.
 */
using System;
using CytaVik.Toolkit;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.MathTools;

namespace PCDToolkitWrapper
{
    internal class PCDMISFilterObj : IFilter
    {
        protected PCDMISMathToolsManager m_MathToolsMgr;
        protected SerializableList<IPoint> m_InputPoints;
        /// <summary>
        /// Supplied by the caller and refilled in place, so results land in the caller's own list
        /// object.
        /// </summary>
        protected SerializableList<IPoint> m_FilterPoints;
        protected bool m_bIsFilterActive;
        /// <summary>
        /// Starts true, so the first FilterPoints read always computes.
        /// </summary>
        protected bool m_bIsDirty;

        //***************************************************************************
        //Constructor.
        //Arguments: 
        //      i_MathToolsMgr:     handle to the math tools manager object.
        //      i_RawPoints:        raw surface sample points.
        //      i_FilterPoints:     filtered surface sample points. 
        //***************************************************************************
        public PCDMISFilterObj(PCDMISMathToolsManager i_MathToolsMgr, SerializableList<IPoint> i_RawPoints,
                               SerializableList<IPoint> i_FilterPoints)
        {
            m_MathToolsMgr = i_MathToolsMgr;
            m_InputPoints = i_RawPoints;
            m_FilterPoints = i_FilterPoints;            
            m_bIsFilterActive = true;
            m_bIsDirty = true;
        }

        public void PrepareForDeletion()
        {
            m_FilterPoints.Clear();
            // Once this is null, any later rebuild in FilterPoints throws NullReferenceException
            // when it clears the list.
            m_FilterPoints = null;
        }

        //**********************************************
        //IFilter Interface Implementation.
        //**********************************************
        public virtual SerializableList<IPoint> InputPoints
        {
            get
            {
                return m_InputPoints;
            }

            set
            {
                // Marks the object dirty on every assignment, even of the same list instance, so
                // assigning a list always forces a rebuild.
                m_InputPoints = value;
                m_bIsDirty = true;
            }
        }
        /* note: FilterPoints is redefined in sub-classes, hence "virtual" */
        public virtual SerializableList<IPoint> FilterPoints
        {
            get
            {
                if (m_bIsDirty)
                {
                    // The flag is cleared before rebuilding, so a throw during the copy loop is
                    // not retried on the next read.
                    m_bIsDirty = false;
                    int iColumnCount;
                    if (this.InputPoints != null)
                    {
                        iColumnCount = this.InputPoints.Count;
                    }
                    else
                    {
                        iColumnCount = 0;
                    }

                    if (iColumnCount > 0)
                    {
                        m_FilterPoints.Clear();
                        // Each element is cast to IContactPoint; an element of another IPoint type
                        // throws InvalidCastException.
                        foreach (IContactPoint rawPoint in m_InputPoints)
                        {
                            IContactPoint newPoint;
                            newPoint = (IContactPoint) ToolkitFactory.GetInstance().CreateIPoint("Contact");
                            newPoint.Copy(rawPoint);
                            m_FilterPoints.Add(newPoint);
                        }
                        System.GC.KeepAlive(this);
                        return m_FilterPoints;
                    }
                    else
                    {
                        // With no input points the getter returns null and empties the previous
                        // list.
                        m_FilterPoints.Clear();
                        return null;
                    }
                }
                return m_FilterPoints;
            }
        }
        public virtual bool Active 
        {
            get
            {
                return m_bIsFilterActive;
            }

            set
            {
                // Only a real change marks the object dirty, so assigning the same value forces no
                // rebuild.
                if (m_bIsFilterActive != value)
                {
                    this.m_bIsDirty = true;
                }
                m_bIsFilterActive = value;
            }
        }
    }
}
