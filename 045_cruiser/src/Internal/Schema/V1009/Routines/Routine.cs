/*
 * Named routine whose body is kept as raw bytes.
 */
namespace Internal.Schema.V1009.Routines
{
    public struct Routine
    {
        public string Name { get; set; }
        public byte[] Body { get; set; }
    }
}
