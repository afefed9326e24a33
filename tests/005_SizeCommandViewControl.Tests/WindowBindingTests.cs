using System;
using System.IO;
using System.Linq;
using System.Reflection.Metadata;
using System.Reflection.PortableExecutable;
using System.Text.RegularExpressions;
using System.Xml.Linq;
using SizeCommandViewControl.ViewModels;
using SizeCommandViewControl.Views;
using Xunit;

namespace SizeCommandViewControl.Tests
{
    /// <summary>
    /// The hosted windows (WPF) do not open under Mono: their XAML (copied from the parts' sources) is read, and each
    /// binding's path is looked up on the view model the window takes as its data context.
    /// </summary>
    public class WindowBindingTests
    {
        private static readonly XNamespace X = "http://schemas.microsoft.com/winfx/2006/xaml";

        private static XElement Load(string name)
        {
            return XElement.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Xaml", name));
        }

        /// <summary>Each {Binding Path} of the window as "x:Name=Path", each path looked up on the view model.</summary>
        private static string[] BoundCommands(XElement window, Type viewModel)
        {
            var bound = window.DescendantsAndSelf().SelectMany(e => e.Attributes())
                .Select(a => new { a.Parent, Path = Regex.Match(a.Value, @"^\{Binding (\w+)\}$").Groups[1].Value })
                .Where(b => b.Path != "").ToArray();
            Assert.All(bound, b => Assert.NotNull(viewModel.GetProperty(b.Path)));
            return bound.Select(b => (string)b.Parent.Attribute(X + "Name") + "=" + b.Path).ToArray();
        }

        [Fact]
        public void SizeWindow_OkCancelAndClosingReachTheHost_TreeAndPreviewArePlaced()
        {
            var window = Load("SizeCommandView.xaml");
            Assert.Equal(new[] { "BtnOk=OkCommand", "BtnCancel=CancelCommand" }, BoundCommands(window, typeof(ToleranceCommandViewModel)));
            Assert.Equal("ToleranceCommandView_Closing", (string)window.Attribute("Closing"));
            // the window's type does not load under Mono (WPF fields): its methods are read from the metadata
            using (var pe = new PEReader(File.OpenRead(typeof(ToleranceCommandView).Assembly.Location)))
            {
                var md = pe.GetMetadataReader();
                var view = md.TypeDefinitions.Select(md.GetTypeDefinition).Single(t => md.GetString(t.Name) == nameof(ToleranceCommandView));
                Assert.Contains("ToleranceCommandView_Closing", view.GetMethods().Select(m => md.GetString(md.GetMethodDefinition(m).Name)));
            }

            XNamespace views = "clr-namespace:SizeCommandViewControl.Views";
            string PanelOf(string view) => window.Descendants(views + view).Single().Ancestors()
                .Select(e => (string)e.Attribute(X + "Name")).First(n => n != null);
            Assert.Equal("LeftPanel", PanelOf("FeatureTreeView"));
            Assert.Equal("RightPanel", PanelOf("SizeCommandPreviewView"));
        }

        [Fact]
        public void TwoLineFrameWindow_OkReachesTheHost()
        {
            Assert.Equal(new[] { "BtnOk=OkCommand" }, BoundCommands(Load("ExactMeasureGdtViewWindow.xaml"), typeof(ExactMeasureGdtView.MainWindowModel)));
        }
    }
}
