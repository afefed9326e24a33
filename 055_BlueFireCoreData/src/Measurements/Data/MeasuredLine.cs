/*
 * A measured scan line holding a direction vector and its point array, with a custom MessagePack
 * formatter. The formatter writes the vector as three floats, then either nil for a null point
 * array or one binary blob with each point's X, Y and Z as 4-byte floats. Reading mirrors that
 * order exactly, so the writer and reader must change together.
 */
using System.Buffers;
using System.IO;
using System.Numerics;
using LanreFen.BlueFire.Core.Math;
using MessagePack;
using MessagePack.Formatters;

namespace BlueFire.Core.Data.Measurements.Data
{
    [MessagePackFormatter(typeof(MeasuredLine.MeasuredLineMsgPackFormatter))]
    public struct MeasuredLine
    {
        /// <summary>
        /// The least squared method line. 
        /// </summary>
        public Vector3 NormalVector;

        /// <summary>
        /// The measured points.
        /// </summary>
        public Point3F[] Points;

        #region Private Classes

        private class MeasuredLineMsgPackFormatter : IMessagePackFormatter<MeasuredLine>
        {
            public void Serialize(ref MessagePackWriter writer, MeasuredLine value, MessagePackSerializerOptions options)
            {
                writer.Write(value.NormalVector.X);
                writer.Write(value.NormalVector.Y);
                writer.Write(value.NormalVector.Z);

                // Writing nil instead of a blob lets a null array round-trip as null, kept apart
                // from an empty array, which becomes a zero-length blob.
                if (value.Points == null)
                {
                    writer.WriteNil();
                    return;
                }

                using (var memoryStrem = new MemoryStream())
                {
                    using (var binaryWriter = new BinaryWriter(memoryStrem))
                    {
                        // BinaryWriter writes little-endian, and the reader expects 12 bytes per
                        // point, so 2 points give a 24-byte blob.
                        for (int i = 0; i < value.Points.Length; i++)
                        {
                            binaryWriter.Write(value.Points[i].X);
                            binaryWriter.Write(value.Points[i].Y);
                            binaryWriter.Write(value.Points[i].Z);
                        }
                    }

                    // Called after the BinaryWriter is disposed, which flushes it;
                    // MemoryStream.ToArray still works on a closed stream.
                    writer.Write(memoryStrem.ToArray());
                }
            }

            public MeasuredLine Deserialize(ref MessagePackReader reader, MessagePackSerializerOptions options)
            {
                // The three ReadSingle calls are evaluated left to right, matching the X, Y, Z
                // write order.
                var line = new MeasuredLine
                {
                    NormalVector = new Vector3(reader.ReadSingle(), reader.ReadSingle(), reader.ReadSingle())
                };

                if (reader.TryReadNil())
                {
                    return line;
                }

                // Value is non-null here because nil was handled above.
                var pointsBuffer = reader.ReadBytes();
                // Divides the byte length by 12 (three 4-byte floats); a 24-byte blob gives 2
                // points, and integer division drops any extra bytes, so 25 bytes also give 2.
                var points = new Point3F[pointsBuffer.Value.Length / 3 / 4];

                // Copies the byte sequence into an array so BinaryReader can read it through a
                // stream.
                using (var memoryStrem = new MemoryStream(pointsBuffer.Value.ToArray()))
                using (var binaryReader = new BinaryReader(memoryStrem))
                {
                    for (int i = 0; i < points.Length; i++)
                    {
                        points[i] = new Point3F(binaryReader.ReadSingle(), binaryReader.ReadSingle(), binaryReader.ReadSingle());
                    }
                }

                line.Points = points;
                return line;
            }
        }

        #endregion
    }
}
