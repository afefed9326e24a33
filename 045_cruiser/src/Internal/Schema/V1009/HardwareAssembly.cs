using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using cruiser.generated;
using cruiser.lanrefen.cg.v1_0_0;
using cruiser.lanrefen.kg.v1_0_0;
using cruiser.lanrefen.prd.v1_0_0;
using cruiser.lanrefen.vm.v1_0_0;
using cruiser.lanrefen.ws.v1_0_0;
using Newtonsoft.Json;

namespace Internal.Schema.V1009
{
    public abstract class HardwareAssembly : SdcAssembly
    {
        private SdcKinematicGraph? _sdcKinematicGraph;
        private SdcCollisionGraph? _sdcCollisionGraph;
        private Task? _graphsTask;

        public HardwareAssembly()
        {
        }

        public HardwareAssembly(HardwareAssembly hardwareAssembly)
            : base(hardwareAssembly)
        {
        }

        [JsonIgnore]
        public SdcAuthoringInformation? SdcAuthoringInformation =>
            GetAttribute("AuthoringInformation_1_0_0") as SdcAuthoringInformation;

        [JsonIgnore]
        public SdcProductInformation? SdcProductInformation =>
            GetAttribute("ProductInformation_1_0_0") as SdcProductInformation;

        [JsonIgnore]
        public SdcKinematicGraphRef SdcKinematicGraphRef =>
            (GetAttribute("KinematicGraphRef_1_0_0") as SdcKinematicGraphReference)?.Reference ?? SdcKinematicGraphRef.Empty;

        /// <summary>
        /// Two instances count as equal when they have the same runtime type and the same
        /// Component, so instances of one part collapse to one key.
        /// </summary>
        private class SdcPartInstanceComparer : IEqualityComparer<SdcComponentInstance>
        {
            public bool Equals(SdcComponentInstance? x, SdcComponentInstance? y)
            {
                if (ReferenceEquals(x, y))
                {
                    return true;
                }

                if (x == null)
                {
                    return false;
                }
                
                if (y == null)
                {
                    return false;
                }

                if (x.GetType() != y.GetType())
                {
                    return false;
                }

                return x.Component.Equals(y.Component);
            }

            public int GetHashCode(SdcComponentInstance obj)
            {
                return obj.Component.GetHashCode();
            }
        }

        private async Task GenerateGraphsAsync()
        {
            _sdcCollisionGraph = new SdcCollisionGraph();
            _sdcKinematicGraph = new SdcKinematicGraph();

            // If there are no parts, then there are no graphs
            if (Instances.Count == 0)
            {
                // Both graphs are set to empty objects before any early return, so the lazy
                // getters return non-null fields.
                return;
            }

            // Build the dictionary of components made up of PartReferences to, specifically, Hardware
            var components = await GetSubPartsAsync();

            // Create Dictionary with Connections and enforce non-nullness with Linq and Select
            var connectionPairs = await GetKinematicConnectionsAsync(components);

            // If there is no connections (single part model) do not continue
            if (connectionPairs.Count == 0)
            {
                // SINGLE PART
                return;
            }

            // Cloning runs only once the assembly has connections, and each instance gets its own
            // clone, keyed by instance ref, even when several instances share one component.
            var (clonedKinematicGraphs, clonedCollisionGraphs) =
                await CloneAllSubGraphs(components);

            // Find FIRST PART
            var rootComponent = connectionPairs.First(entry => entry.Value.Length == 0);
            var partInstance = Instances.First(source => 
                (SdcRef)source.Value.SdcComponentInstanceRef == (SdcRef)rootComponent.Key);

            _sdcCollisionGraph.Root = clonedCollisionGraphs[partInstance.Value.SdcComponentInstanceRef].Clone.Root;
            _sdcCollisionGraph.Name = Name;
            _sdcKinematicGraph.Root = clonedKinematicGraphs[partInstance.Value.SdcComponentInstanceRef].Clone.Root;
            _sdcKinematicGraph.Name = Name;

            // The root is removed before the checks below, so from here on every remaining entry
            // must have exactly one connection.
            connectionPairs.Remove(rootComponent.Key);

            // Any Parts with 0 connections are not longer valid (only root)
            if (connectionPairs.Any(pair => pair.Value.Length == 0))
            {
                throw new InvalidDataException("There is more than one root on this assembly");
            }

            // Having a connection Part with more than one connection is not yet supported
            if (connectionPairs.Any(pair => pair.Value.Length != 1))
            {
                throw new NotImplementedException("Components with more than one connection are not supported yet");
            }

            // Having a connection without child mounts is not valid
            if (!connectionPairs.All(
                    pair => pair.Value.All(connection => connection.ChildMounts.Any())))
            {
                throw new InvalidDataException("There is a connection without a child mount Ref");
            }

            // Having a connection without parent connectors is not valid
            if (!connectionPairs.All(
                    pair => pair.Value.All(
                        connection => connection.ParentConnectors.Any())))
            {
                throw new InvalidDataException("There is a connection without a parent connector Ref");
            }

            // Having a connection with more than one child mount is not yet supported
            if (connectionPairs.Any(
                    pair => pair.Value.First().ChildMounts.Count != 1))
            {
                throw new NotImplementedException("Connections with more than one child mount are not supported yet");
            }

            // Having a connection with more than one parent is not yet supported
            if (connectionPairs.Any(
                    pair => pair.Value.First().ParentConnectors.Count != 1))
            {
                throw new NotImplementedException("Connections with more than one parent connection are not supported yet");
            }

            // Add to collision graph manually 
            // Append every Node with the relevant SdcComponentInstanceRef to the collision graph 
            // Because we cloned them, we have to go through each clonedCollisionGraph 
            foreach (var cg in clonedCollisionGraphs)
            {
                foreach (var entry in cg.Value.Clone.Nodes)
                {
                    // Node keys come from the per-instance clones, so two instances of one part
                    // get separate entries; if two clones ever share a key, the later one silently
                    // replaces the earlier.
                    _sdcCollisionGraph.Nodes[entry.Key] = entry.Value;
                    _sdcCollisionGraph.Nodes[entry.Key].SdcComponentInstanceRef = cg.Key;
                }
            }

            // Add to kinematic graph manually
            // Append every Node manually with the relevant SdcComponentInstanceRef to the kinematic graph
            // Because we cloned them, we have to go through each clonedKinematicGraph 
            foreach (var kg in clonedKinematicGraphs)
            {
                foreach (var entry in kg.Value.Clone.Nodes)
                {
                    _sdcKinematicGraph.Nodes[entry.Key] = entry.Value;
                    _sdcKinematicGraph.Nodes[entry.Key].SdcComponentInstanceRef = kg.Key;
                }
            }

            // foreach connection thats left over, we need to connect the original mount to the cloned root in NEW graphs
            // foreach connection thats left over, we need to connect the original parent connector subgraph to the cloned root in NEW graphs
            foreach (var pair in connectionPairs)
            {
                // Get parent connection
                cruiser.lanrefen.kg.v1_0_0.SdcNodeRef mountParent = pair.Value[0].ParentConnectors[0];
                var kinematicNodeReplacementRefMap = clonedKinematicGraphs[pair.Key].MapOriginalRefsToCloneRefs;
                // Find the node where it exists in the conjoined graph
                foreach (var componentInstance in Instances)
                {
                    if (!clonedCollisionGraphs.TryGetValue(componentInstance.Value.SdcComponentInstanceRef, out var clonedCollision))
                    {
                        continue;
                    }

                    var originalComponentRefMap = clonedCollision.MapOriginalRefsToCloneRefs;
                    var potentialKey = new cruiser.lanrefen.cg.v1_0_0.SdcNodeRef(mountParent.AsString);
                    if (originalComponentRefMap.ContainsKey(potentialKey))
                    {
                        var newKey = originalComponentRefMap[potentialKey];
                        // Parent connectors are stored as kinematic refs; the same string is
                        // looked up in the collision clone maps, so kinematic and collision node
                        // refs for a part must share one string form. The first instance whose map
                        // holds it wins.
                        if (_sdcCollisionGraph.Nodes[newKey.AsString] is not cruiser.lanrefen.cg.v1_0_0.SdcConnectorNode collisionNode)
                        {
                            throw new NotSupportedException("Parents must be connectors");
                        }

                        // Append cloned root as a child to the mount key we found
                        collisionNode.Children.Add(clonedCollisionGraphs[pair.Key].Clone.Root);
                        break;
                    }
                }

                // Find the node where it exists in the conjoined graph
                foreach (var componentInstance in Instances)
                {
                    if (!clonedKinematicGraphs.TryGetValue(componentInstance.Value.SdcComponentInstanceRef, out var clonedKinematic))
                    {
                        continue;
                    }

                    var originalComponentRefMap = clonedKinematic.MapOriginalRefsToCloneRefs;
                    if (originalComponentRefMap.ContainsKey(mountParent))
                    {
                        // After this loop mountParent holds the cloned ref; if no instance map
                        // holds it, the original ref is kept and the Nodes lookup below throws
                        // KeyNotFoundException.
                        mountParent = originalComponentRefMap[mountParent];
                        break;
                    }
                }

                var kinematicNode = _sdcKinematicGraph.Nodes[mountParent.AsString];
                // The child mount is resolved only in the child part's own clone map, so it must
                // be a node of that part's kinematic graph, or this lookup throws.
                var childMount = kinematicNodeReplacementRefMap[(cruiser.lanrefen.kg.v1_0_0.SdcNodeRef)pair.Value[0].ChildMounts[0]];

                // Append cloned root as a child to the mount key we found
                kinematicNode.Children.Add(new cruiser.lanrefen.kg.v1_0_0.SdcNodeRef(childMount.AsString));
            }

            RenameJointNameCollisions();
        }

        /// <summary>
        /// Every joint named null is first called "Unnamed Joint", then each name held by more than
        /// one joint gets a 1-based suffix. Example: three joints named "Hinge" become "Hinge (1)",
        /// "Hinge (2)" and "Hinge (3)".
        /// </summary>
        private void RenameJointNameCollisions()
        {
            var potentialJointNameCollisions = new Dictionary<string, List<SdcJointNodeBase>>();

            if (_sdcKinematicGraph == null)
            {
                throw new InvalidOperationException();
            }

            // reduce joint names to the same base name
            foreach (var node in _sdcKinematicGraph.Nodes.Values)
            {
                if (node is SdcJointNodeBase joint)
                {
                    if (joint.Name == null)
                    {
                        joint.Name = "Unnamed Joint";
                    }

                    if (!potentialJointNameCollisions.ContainsKey(joint.Name))
                    {
                        potentialJointNameCollisions[joint.Name] = new List<SdcJointNodeBase>();
                    }

                    potentialJointNameCollisions[joint.Name].Add(joint);
                }
            }

            // disambiguate the joint names that ended up being the same
            foreach (var jointList in potentialJointNameCollisions.Where(pair => pair.Value.Count > 1))
            {
                // The numbers follow the order of the Nodes values. A new name can still clash
                // with a joint already named like "Hinge (1)", since the names are not checked
                // again.
                for (var i = 0; i < jointList.Value.Count; ++i)
                {
                    jointList.Value[i].Name = $"{jointList.Key} ({i + 1})";
                }
            }
        }

        /// <summary>
        /// ToDictionary throws on duplicate keys; RenameJointNameCollisions normally prevents this
        /// after a full build, but the early-return paths skip renaming.
        /// </summary>
        public async Task<IDictionary<string, SdcJointNodeBase>> GetJointsAsync()
        {
            var kinematicGraph = await GetKinematicGraphAsync();

            return kinematicGraph.Nodes.Values
                .Where(node => node is SdcJointNodeBase)
                .ToDictionary(joint => joint.Name ?? "UNNAMED_JOINT", joint => (SdcJointNodeBase)joint);
        }

        /// <summary>
        /// Gets the collision graph for this model and all of its parts
        /// </summary>
        /// <returns>SdcCollisionGraph object</returns>
        public async Task<SdcCollisionGraph> GetCollisionGraphAsync()
        {
            // The first call builds both graphs together; concurrent first calls share one build.
            await EnsureGraphsAsync();

            return _sdcCollisionGraph ?? throw new InvalidOperationException();
        }

        private async Task EnsureGraphsAsync()
        {
            var task = _graphsTask ??= GenerateGraphsAsync();
            try
            {
                await task;
            }
            catch
            {
                if (_graphsTask == task)
                {
                    _graphsTask = null;
                    _sdcCollisionGraph = null;
                    _sdcKinematicGraph = null;
                }

                throw;
            }
        }

        /// <summary>
        /// Gets the kinematic graph for this model and all of its parts
        /// </summary>
        /// <returns>SdcKinematicGraph object</returns>
        public async Task<SdcKinematicGraph> GetKinematicGraphAsync()
        {
            // Shares GenerateGraphsAsync with the collision getter, so calling either one fills
            // both fields.
            await EnsureGraphsAsync();

            return _sdcKinematicGraph ?? throw new InvalidOperationException();
        }

        /// <summary>
        /// Gets the connections for each SdcComponentInstanceRef
        /// </summary>
        /// <param name="components">the dictionary of SdcComponentRef to SdcAbstractHardware</param>
        /// <returns>Dictionary of all SdcComponentInstanceRef to an array of SdcConnections</returns>
        public async Task<Dictionary<SdcComponentInstanceRef, SdcConnection[]>> 
            GetKinematicConnectionsAsync(Dictionary<SdcComponentRef, SdcAbstractHardware> components)
        {
            // Instances whose component is not in the dictionary, i.e. not hardware, are left out.
            // Connection reads run at the same time, and a duplicate instance ref would make
            // ToDictionary throw.
            return (await Task.WhenAll(Instances
                    .Select(subPart => subPart.Value)
                    .Where(partInstance => components.ContainsKey(partInstance.Component))
                    .Select(async part =>
                    {
                        var componentInstanceRef = part.SdcComponentInstanceRef;
                        var connections = await part.ReadKinematicConnectionsAsync();

                        return (componentInstanceRef, connections);
                    })))
                .ToDictionary(entry => entry.componentInstanceRef, entry => entry.connections.ToArray());
        }

        /// <summary>
        /// Gets a Dictionary from the SdcComponentRef to the SdcComponent (but only those that are of type SdcAbstractHardware)
        /// </summary>
        /// <returns>the dictionary of SdcComponentRef to SdcComponent for this assembly and only those that are of type SdcAbstractHardware</returns>
        public async Task<Dictionary<SdcComponentRef, SdcAbstractHardware>>
            GetSubPartsAsync()
        {
            // Components are dereferenced once each, at the same time, and results that are not
            // SdcAbstractHardware, including null ones, are dropped.
            return (await Task.WhenAll(Instances
                    .Select(subPart => subPart.Value.Component)
                    .Distinct()
                    .Select(async componentRef => (componentRef, await componentRef.DerefAsync()))))
                .Where(tuple => tuple.Item2 is SdcAbstractHardware)
                .Select(tuple => (tuple.Item1, tuple.Item2 as SdcAbstractHardware))
                .ToDictionary(tuple => tuple.Item1, tuple => tuple.Item2!);
        }

        /// <summary>
        /// Clones the sub graphs for this assembly (weather it contains instances of the same part or altogether different parts)
        /// </summary>
        /// <param name="components">the dictionary of SdcComponentRef to SdcComponent (but only those that are of type SdcAbstractHardware)</param>
        /// <returns>ValueTuple containing an ordered list of two items: ClonedKinematicGraphs and ClonedCollisionGraphs. These are both Dictionaries and they map the SdcComponentInstanceRef to its corresponding Cloned Graph</returns>
        private async Task<(Dictionary<SdcComponentInstanceRef, SdcKinematicGraph.ClonedKinematicGraph>,
                Dictionary<SdcComponentInstanceRef, SdcCollisionGraph.ClonedCollisionGraph>)>
            CloneAllSubGraphs(Dictionary<SdcComponentRef, SdcAbstractHardware> components)
        {
            var clonedKinematicGraphs = new Dictionary<SdcComponentInstanceRef, SdcKinematicGraph.ClonedKinematicGraph>();
            var clonedCollisionGraphs = new Dictionary<SdcComponentInstanceRef, SdcCollisionGraph.ClonedCollisionGraph>();

            foreach (var partInstance in Instances)
            {
                // Non-hardware instances get no clone, so graph generation skips them when
                // searching for parent connectors.
                if (components.ContainsKey(partInstance.Value.Component))
                {
                    var component = components[partInstance.Value.Component];
                    var originalKinematicGraph = await component.KinematicGraph.DerefAsync();
                    var originalCollisionGraph = await component.CollisionGraph.DerefAsync();

                    // Each clone is tagged with the instance ref, so nodes of the same part used
                    // twice are told apart.
                    var clonedKinematicGraph = originalKinematicGraph.DeepClone(partInstance.Value.SdcComponentInstanceRef);
                    var clonedCollisionGraph = originalCollisionGraph.DeepClone(partInstance.Value.SdcComponentInstanceRef);

                    clonedKinematicGraphs[partInstance.Value.SdcComponentInstanceRef] = clonedKinematicGraph;
                    clonedCollisionGraphs[partInstance.Value.SdcComponentInstanceRef] = clonedCollisionGraph;
                }
            }

            return (clonedKinematicGraphs, clonedCollisionGraphs);
        }
    }
}
