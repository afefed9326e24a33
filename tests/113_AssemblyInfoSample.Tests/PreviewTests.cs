using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using AssemblyInfoSample;
using LogicNP.EZShellExtensions;
using Xunit;

namespace AssemblyInfoSample.Tests
{
    // Under Xvfb: the stand-in preview pane plays Explorer's, after the handler's own registration.
    public class PreviewTests : IDisposable
    {
        private readonly string dir = Path.Combine(Path.GetTempPath(), "prgpreview-" + Guid.NewGuid().ToString("N"));
        private readonly PreviewPane pane = new PreviewPane();

        public PreviewTests()
        {
            Directory.CreateDirectory(dir);
            AssemblyInfo.Register(typeof(AssemblyInfo));
        }

        public void Dispose()
        {
            pane.Dispose();
            Directory.Delete(dir, true);
        }

        private static void PutInt(Stream s, int v) => s.Write(BitConverter.GetBytes(v), 0, 4);

        // A part program whose CADPREVIEWIMAGE stream holds one 3 x 2 image (bit depth 2: words of a 4-bit run
        // length and 4-bit B, G, R), then the end mark (bit depth 0).
        private string CompoundPrg(string name)
        {
            var image = new MemoryStream();
            PutInt(image, 40); PutInt(image, 3); PutInt(image, 2);
            image.Write(new byte[] { 1, 0, 32, 0 }, 0, 4);   // planes, bit count
            PutInt(image, 0);                                // compression
            image.Write(new byte[20], 0, 20);
            image.Write(new byte[] { 0x3F, 0x00 }, 0, 2);    // bottom row: 3 pixels, B = 0xF0
            image.Write(new byte[] { 0x30, 0x0F }, 0, 2);    // top row: 3 pixels, R = 0xF0
            var data = new MemoryStream();
            PutInt(data, 2); PutInt(data, 0); PutInt(data, 0); PutInt(data, (int)image.Length);
            image.WriteTo(data);
            PutInt(data, 0);

            string path = Path.Combine(dir, name);
            using (var file = File.Create(path))
            using (var root = OpenMcdf.RootStorage.Create(file))
            using (var stream = root.CreateStream("CADPREVIEWIMAGE"))
                data.WriteTo(stream);
            return path;
        }

        private Bitmap Shown() => (Bitmap)pane.Handler.Controls.OfType<PictureBox>().Single().Image;

        [Fact]
        public void PrgIsRegistered_AndItsEmbeddedBitmapShows()
        {
            Assert.Equal(typeof(AssemblyInfo), ShellRegistry.Handlers[".prg"]);
            Assert.True(pane.Preview(CompoundPrg("Block.prg")));

            var shown = Shown();
            Assert.Equal(new Size(3, 2), shown.Size);
            // Rows are stored bottom-up; each pixel takes the stored B as its first colour component.
            Assert.Equal(Color.FromArgb(255, 0xF0, 0, 0).ToArgb(), shown.GetPixel(1, 1).ToArgb());
            Assert.Equal(Color.FromArgb(255, 0, 0, 0xF0).ToArgb(), shown.GetPixel(1, 0).ToArgb());
        }

        [Fact]
        public void BadPrg_ShowsTheMissingIcon()
        {
            string path = Path.Combine(dir, "Broken.prg");
            File.WriteAllText(path, "not a compound file");
            Assert.True(pane.Preview(path));
            Assert.NotNull(Shown());
            Assert.NotEqual(new Size(3, 2), Shown().Size);
        }
    }
}
