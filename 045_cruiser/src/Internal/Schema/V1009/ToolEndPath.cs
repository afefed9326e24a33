/*
 * Identifies one tool end by three references: component instance, tool component and the end
 * within that component. It converts to and from slash-separated text and resolves the end by
 * dereferencing the tool component. It compares by all three references, so it can serve as a
 * dictionary or set key.
 */
using System.Linq;
using System.Threading.Tasks;
using cruiser.lanrefen.prd.v1_0_0;
using cruiser.lanrefen.vm.v1_0_0;

#nullable enable

namespace Internal.Schema.V1009
{
    public class ToolEndPath : IEquatable<ToolEndPath>
    {
        private ToolEndPath()
        {
        }

        /// <summary>
        ///     Allows creation of a ToolEndPath from a string path. Proper path format is "component
        ///     instance/component/end" such as "tool:abc123/tool:def456/probe".
        /// </summary>
        /// <param name="path"></param>
        public ToolEndPath(string path)
        {
            // Segment 0 is the instance, 1 the component and 2 the end. Fewer than three segments
            // throws IndexOutOfRangeException, extra segments are ignored, and a null path throws
            // NullReferenceException.
            var toolPathValues = path.Split('/');
            SdcToolComponentEndRef = new SdcToolComponentEndRef(toolPathValues[2]);
            SdcToolComponentRef = new SdcToolComponentRef(toolPathValues[1]);
            SdcComponentInstanceRef = new SdcComponentInstanceRef(toolPathValues[0]);
        }
        
        public ToolEndPath(SdcToolComponentEndRef sdcToolComponentEndRef, SdcToolComponentRef sdcToolComponentRef,
            SdcComponentInstanceRef sdcComponentInstanceRef)
        {
            SdcToolComponentEndRef = sdcToolComponentEndRef;
            SdcToolComponentRef = sdcToolComponentRef;
            SdcComponentInstanceRef = sdcComponentInstanceRef;
        }

        public override string ToString()
        {
            // Writes the segments in the order the string constructor reads them.
            return $"{SdcComponentInstanceRef}/{SdcToolComponentRef}/{SdcToolComponentEndRef}";
        }

        public SdcToolComponentEndRef SdcToolComponentEndRef { get; set; }
        public SdcToolComponentRef SdcToolComponentRef { get; set; }
        public SdcComponentInstanceRef SdcComponentInstanceRef { get; set; }

        /// <summary>
        /// Get the SdcToolComponentEnd from the SdcToolComponentRef (pointing to SdcToolComponent) and the SdcToolComponentEndRef.
        /// </summary>
        /// <example>
        /// tool:abc123/tool:ABCDEF12/end1.
        /// </example>
        /// <returns></returns>
        public async Task<SdcToolComponentEnd> GetSdcToolComponentEnd()
        {
            // Only the component and end references are used. First throws
            // InvalidOperationException when no end matches.
            return (await SdcToolComponentRef.DerefAsync()).Ends.First(end =>
                end.SdcToolComponentEndRef == SdcToolComponentEndRef);
        }

        public bool Equals(ToolEndPath? other)
        {
            if (other is null)
                return false;
            if (ReferenceEquals(this, other))
                return true;
            // Each of this instance's three references must be non-null, because Equals is called
            // on them directly.
            return SdcToolComponentEndRef.Equals(other.SdcToolComponentEndRef) &&
                   SdcToolComponentRef.Equals(other.SdcToolComponentRef) &&
                   SdcComponentInstanceRef.Equals(other.SdcComponentInstanceRef);
        }

        public override bool Equals(object? obj)
        {
            if (obj is null)
                return false;
            if (ReferenceEquals(this, obj))
                return true;
            // The exact-type check keeps an instance of a subclass from equalling a plain
            // ToolEndPath.
            if (obj.GetType() != GetType())
                return false;
            return Equals((ToolEndPath) obj);
        }

        public override int GetHashCode()
        {
            // Multiplication binds tighter than XOR, so hashes 1, 2 and 3 give (397 ^ 2) * 397 ^ 3
            // = 158403 ^ 3 = 158400. The properties are settable, so changing one while the path
            // is a key makes it unfindable.
            return (SdcToolComponentEndRef.GetHashCode() * 397 ^ SdcToolComponentRef.GetHashCode()) * 397 ^
                   SdcComponentInstanceRef.GetHashCode();
        }
    }
}
