using System.Collections.Generic;
using System.Linq;
using LanreFen.BlueFire.Core.Math;
using System.Collections.ObjectModel;

namespace BlueFire.Core.Data.Machines.DhTables
{
    /// <summary>
    /// A D&H table for a robot or an extension.
    /// </summary>
    public class DhTable
    {
        #region Ctor
        /// <summary>
        /// The home position starts with zero joints and grows as links are added.
        /// </summary>
        public DhTable()
        {
            // Joints is get-only, so it must only be changed through this class to keep
            // HomePosition sized.
            Joints = new ObservableCollection<DhLink>();
            HomePosition = new JointSet(0);
        }
        #endregion

        #region Attributes

        /// <summary>
        /// DH Links of the table
        /// </summary>
        public ObservableCollection<DhLink> Joints { get; }


        /// <summary>
        /// The home position for this robot. For extensions that is the safe position
        /// </summary>
        public JointSet HomePosition { get; set; }

        #endregion

        #region Public Methods

        /// <summary>
        /// Add Joint to the upper list
        /// </summary>
        public void AddJoint(DhLink dhLink)
        {
            Joints.Add(dhLink);
            // HomePosition is resized to match Joints.Count, e.g. 6 links give a 6-value home set;
            // existing values depend on Resize.
            HomePosition = HomePosition.Clone().Resize(Joints.Count);
        }

        /// <summary>
        /// add joints to the upper list
        /// </summary>
        /// <param name="dhJoints"></param>
        public void AddJointRange(List<DhLink> dhJoints)
        {
            // The resize happens once after all links are added, not per link.
            foreach (var joint in dhJoints)
            {
                Joints.Add(joint);
            }

            HomePosition = HomePosition.Clone().Resize(Joints.Count);

        }

        /// <summary>
        /// Remove a Joint from the list
        /// </summary>
        /// <param name="dhLink"></param>
        public void RemoveJoint(DhLink dhLink)
        {
            // If the link is not found, Remove does nothing and the resize keeps the same length.
            var index = Joints.IndexOf(dhLink);
            Joints.Remove(dhLink);

            HomePosition = new JointSet(HomePosition.Where((value, i) => i != index)).Resize(Joints.Count);
        }

        #endregion
    }
}
