/*
 * Groups a list of GenericVector data into clusters. The three overloads differ only in how the
 * cluster count is given: a fixed number, a list of candidates, or a start and end of a range.
 * Each returns the cluster centers and the membership as lists of ints through out parameters, and
 * reports success as a bool.
 */
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Math;

namespace LanreFen.BlueFire.Core.Interfaces
{
    public interface IClustering
    {
        /// <summary>
        /// Fixed cluster count.
        /// </summary>
        bool Cluster
        (
            List<GenericVector> dataToCluster,
            int numberOfClusters,
            out List<GenericVector> clusterCenters,
            out List<List<int>> dataClusterMembership
        );

        /// <summary>
        /// The count comes from a list of candidates, but only one set of centers and memberships
        /// is returned, so the implementation chooses among the candidates.
        /// </summary>
        bool Cluster
        (
            List<GenericVector> dataToCluster,
            List<int> numberOfClustersCandidates,
            out List<GenericVector> clusterCenters,
            out List<List<int>> dataClusterMembership
        );

        /// <summary>
        /// The candidate counts run from start to end; as with the list overload, only one result
        /// comes back.
        /// </summary>
        bool Cluster
        (
            List<GenericVector> dataToCluster,
            int numberOfClustersStart,
            int numberOfClustersEnd,
            out List<GenericVector> clusterCenters,
            out List<List<int>> dataClusterMembership
        );
    }
}
