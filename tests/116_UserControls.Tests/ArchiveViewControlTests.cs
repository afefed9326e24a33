using System;
using System.Collections.Concurrent;
using System.Reflection;
using System.Runtime.Serialization;
using UserControls.ArchiveView;
using UserControls.DataIf;
using Xunit;

public class ArchiveViewControlTests
{
    const BindingFlags Any = BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public;

    // The constructor asks WPF for design mode, which cannot load here: the view model is built
    // without it and its archive view model is set as the constructor would.
    [Fact]
    public void ArchiveEntryShowsAgainAfterTheEditorWasCleared()
    {
        var vm = (ArchiveViewControlViewModel)FormatterServices.GetUninitializedObject(typeof(ArchiveViewControlViewModel));
        object archive = Activator.CreateInstance(typeof(ArchiveViewControlViewModel).Assembly.GetType("UserControls.ArchiveViewIf.ViewModelArchive"), true);
        typeof(ArchiveViewControlViewModel).GetField("ArchiveViewModel", Any).SetValue(vm, archive);
        PropertyInfo selectedInfo = archive.GetType().GetProperty("SelectedInfo");
        MethodInfo select = typeof(ArchiveViewControlViewModel).GetMethod("SelectedInfo", Any);
        archive.GetType().GetProperty("Selected").SetValue(archive, new DataModel { FilePath = @"C:\logs\run.zip" });

        var shown = new BlockingCollection<string>();
        vm.OnGetArchiveEntry += (s, e) => e.Entry = "text of " + e.Filter;
        vm.OnTextEditorContentChanged += (s, text) => shown.Add(text);

        selectedInfo.SetValue(archive, "a.log");
        select.Invoke(vm, null);
        Assert.True(shown.TryTake(out string text, 5000));
        Assert.Equal("text of a.log", text);

        // The entry list is replaced, the selection goes to null and the editor is cleared.
        selectedInfo.SetValue(archive, null);
        select.Invoke(vm, null);
        Assert.True(shown.TryTake(out text, 5000));
        Assert.Equal("", text);

        // Choosing the same entry again shows its text again.
        selectedInfo.SetValue(archive, "a.log");
        select.Invoke(vm, null);
        Assert.True(shown.TryTake(out text, 5000));
        Assert.Equal("text of a.log", text);
    }
}
