// Stand-in for Telerik Document Processing's images and floating shapes: a picture placed over a cell, kept as a real
// picture of the ClosedXML sheet (sizes and offsets in pixels).
using System.Collections;
using System.Collections.Generic;
using System.IO;
using ClosedXML.Excel;
using ClosedXML.Excel.Drawings;
using Telerik.Windows.Documents.Spreadsheet.Model;

namespace Telerik.Windows.Documents.Media
{
    /// <summary>
    /// Each image's bytes are copied when it is created. Add turns each FloatingImage into a
    /// ClosedXML picture at once: CellIndex is zero-based, so 1 is added to reach ClosedXML's
    /// one-based cell. Offsets and sizes are cut to whole pixels, and the size is set only when
    /// both are positive.
    /// </summary>
    public class ImageSource
    {
        /// <summary>Reads the image at once, so the stream may close before the picture is added.</summary>
        public ImageSource(Stream stream, string extension)
        {
            using (var copy = new MemoryStream())
            {
                stream.CopyTo(copy);
                Data = copy.ToArray();
            }
            Extension = extension;
        }

        public byte[] Data { get; }

        public string Extension { get; }
    }
}

namespace Telerik.Windows.Documents.Spreadsheet.Model.Shapes
{
    public class FloatingImage
    {
        public FloatingImage(Worksheet worksheet, CellIndex cellIndex, double offsetX, double offsetY)
        {
            Worksheet = worksheet;
            CellIndex = cellIndex;
            OffsetX = offsetX;
            OffsetY = offsetY;
        }

        public Worksheet Worksheet { get; }

        public CellIndex CellIndex { get; }

        public double OffsetX { get; }

        public double OffsetY { get; }

        public Telerik.Windows.Documents.Media.ImageSource ImageSource { get; set; }

        public double Width { get; set; }

        public double Height { get; set; }
    }

    public class ShapeCollection : IEnumerable<FloatingImage>
    {
        private readonly Worksheet worksheet;
        private readonly List<FloatingImage> images = new List<FloatingImage>();

        internal ShapeCollection(Worksheet worksheet)
        {
            this.worksheet = worksheet;
        }

        public int Count => images.Count;

        public void Add(FloatingImage image)
        {
            IXLPicture picture = worksheet.XLWorksheet.AddPicture(new MemoryStream(image.ImageSource.Data));
            picture.MoveTo(worksheet.XLWorksheet.Cell(image.CellIndex.RowIndex + 1, image.CellIndex.ColumnIndex + 1), (int)image.OffsetX, (int)image.OffsetY);
            if (image.Width > 0 && image.Height > 0) picture.WithSize((int)image.Width, (int)image.Height);
            images.Add(image);
        }

        public IEnumerator<FloatingImage> GetEnumerator() => images.GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }
}
