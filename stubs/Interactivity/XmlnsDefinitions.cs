// Stand-in (see Interactivity.csproj): the XAML schema of the newer behaviours package (Microsoft.Xaml.Behaviors, not
// served), which SizeCommandViewControl's views name, mapped onto the same Interaction, Behavior and trigger classes.
using System.Windows.Markup;

[assembly: XmlnsDefinition("http://schemas.microsoft.com/xaml/behaviors", "System.Windows.Interactivity")]
