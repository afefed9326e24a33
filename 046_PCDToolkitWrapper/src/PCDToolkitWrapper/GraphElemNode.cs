/*
 * Keeps a list of graphic element handles that share one measurement routine pointer, beginning
 * with the handle passed to the constructor. AddGraphElemToList appends more handles. Both Destroy
 * and Dispose(true) pass the list to RemoveGraphElemList and then set it to null, so a later
 * AddGraphElemToList throws NullReferenceException.
 */
using DataModel;
using Garrolor.PCDMIS;
using System;
using System.Collections.Generic;

namespace PCDToolkitWrapper
{
    partial class GraphElemNode : IDisposable
    {
        unsafe private IMeasurementRoutine* m_pPartProgram;
        /// <summary>
        /// Handles are kept in insertion order, and a duplicate handle is appended again without
        /// any check.
        /// </summary>
        private List<IntPtr> m_hGraphElemList;

        //---------------------------------------------------------------------

        public unsafe GraphElemNode(IntPtr i_hGraphElem, IMeasurementRoutine* i_pPartProgram)
        {
            m_hGraphElemList = new List<IntPtr>();

            m_pPartProgram = i_pPartProgram;

            m_hGraphElemList.Add(i_hGraphElem);
        }

        //---------------------------------------------------------------------

        private void Destroy()
        {
            RemoveGraphElemList();

            m_hGraphElemList = null;
        }

        //---------------------------------------------------------------------

        public int AddGraphElemToList(IntPtr i_hGraphElem)
        {
            int i;

            m_hGraphElemList.Add(i_hGraphElem);

            // The count is read after the add, so the first call after construction returns 2,
            // because the constructor already stored one handle.
            i = m_hGraphElemList.Count;

            GC.KeepAlive(this);

            return i;
        }

        //---------------------------------------------------------------------

        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {
                RemoveGraphElemList();
                m_hGraphElemList = null;
            }
        }

        //---------------------------------------------------------------------

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
    }
}
