/*
 * Checks that each "{Binding ...}" attribute in two XAML views names, segment by segment, public
 * properties of the type the binding evaluates against. Source picks that type from the nearest
 * ancestor with a DataType or an ItemsSource binding, and otherwise uses the view model.
 * Reflection then walks the dotted path. Misses are gathered and asserted together.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Xml.Linq;
using StrategyEditorMainView.Views.OptimizeSensorWindow;
using Xunit;

namespace ConfigServerBridge.Tests
{
    /// <summary>
    /// Each {Binding} of the editor's view and of the sensor-mapping window names members its source has: the view
    /// model (GetIViewModelType), a DataTemplate's DataType, or the items of the nearest ItemsSource above it.
    /// </summary>
    public class XamlBindingTests
    {
        [Theory]
        [InlineData("StrategyEditorMainView.xaml", typeof(MainViewModel))]
        [InlineData("OptimizeSensorWindow.xaml", typeof(OptimizeSensorWindowViewModel))]
        public void EveryBindingNamesAMemberOfItsSource(string file, Type viewModel)
        {
            var missing = new List<string>();
            // The XAML is loaded from the test output directory, so both files must be copied
            // there.
            foreach (var attribute in XDocument.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, file)).Descendants().SelectMany(e => e.Attributes()))
            {
                var binding = Regex.Match(attribute.Value, @"^\{Binding ([\w.]+)");
                if (!binding.Success)
                    continue;
                // A binding to the view's own data context (RelativeSource to the view) reaches the view model.
                bool toView = attribute.Value.Contains("RelativeSource");
                Type type = toView ? viewModel : Source(attribute.Parent, viewModel);
                foreach (var name in binding.Groups[1].Value.Split('.').Skip(toView ? 1 : 0))
                {
                    // Once one segment is not found, type stays null, so any bad name in "A.B.C"
                    // marks the whole binding missing.
                    type = type?.GetProperties().FirstOrDefault(p => p.Name == name)?.PropertyType;
                }
                if (type == null)
                    missing.Add(attribute.Parent.Name.LocalName + " " + attribute.Value);
            }
            Assert.Empty(missing);
        }

        private static Type Source(XElement element, Type viewModel)
        {
            // Starting at the parent makes an element's own ItemsSource resolve in the outer
            // context. On the same ancestor, DataType is checked before ItemsSource.
            for (var above = element.Parent; above != null; above = above.Parent)
            {
                var dataType = Regex.Match((string)above.Attribute("DataType") ?? "", @"\{x:Type (\w+):(\w+)\}");
                if (dataType.Success)
                {
                    var clr = Regex.Match(above.GetNamespaceOfPrefix(dataType.Groups[1].Value).NamespaceName, "clr-namespace:(.+);assembly=(.+)");
                    return Type.GetType(clr.Groups[1].Value + "." + dataType.Groups[2].Value + ", " + clr.Groups[2].Value, true);
                }
                var items = Regex.Match((string)above.Attribute("ItemsSource") ?? "", @"^\{Binding (\w+)");
                if (items.Success)
                    return Source(above, viewModel).GetProperty(items.Groups[1].Value).PropertyType.GetGenericArguments().Single();
            }
            return viewModel;
        }
    }
}
