/*
 * Holds one parent and child pair as untyped, independently settable objects.
 */
namespace Cannoli.v5_0.Messaging
{
    internal class MediatorRelationship
    {
        public object Parent { get; set; }
        public object Child { get; set; }
    }
}
