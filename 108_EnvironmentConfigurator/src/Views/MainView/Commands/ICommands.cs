namespace EnvironmentConfigurator.Views.MainView.Commands
{
    using Cannoli.UnityBootstrap;
    using Cannoli.v5_0.Interfaces.Commands;

    // The main view's commands, injected into MainViewModel: each is registered with the container and mapped to the
    // class that implements it.

    /// <summary>Starts a new environment file.</summary>
    [Unity(Type = UnityType.Interface)]
    public interface INewFileCommand : IRelayCanExecuteCommand { }

    /// <summary>Copies the named environment file.</summary>
    [Unity(Type = UnityType.Interface)]
    public interface ICopyFileCommand : IRelayCanExecuteParamCommand<string> { }

    /// <summary>Renames the named environment file.</summary>
    [Unity(Type = UnityType.Interface)]
    public interface IRenameFileCommand : IRelayCanExecuteParamCommand<string> { }

    /// <summary>Deletes the named environment file.</summary>
    [Unity(Type = UnityType.Interface)]
    public interface IDeleteFileCommand : IRelayCanExecuteParamCommand<string> { }

    /// <summary>Opens the named environment file.</summary>
    [Unity(Type = UnityType.Interface)]
    public interface IOpenFileCommand : IRelayCanExecuteParamCommand<string> { }

    /// <summary>Saves the environment and returns to the file list.</summary>
    [Unity(Type = UnityType.Interface)]
    public interface IOKCommand : IRelayCanExecuteCommand { }

    /// <summary>Leaves the environment without saving.</summary>
    [Unity(Type = UnityType.Interface)]
    public interface ICancelCommand : IRelayCanExecuteCommand { }

    /// <summary>Imports environment files into the environment folder.</summary>
    [Unity(Type = UnityType.Interface)]
    public interface IImportFilesCommand : IRelayCanExecuteCommand { }

    /// <summary>Checks the selected sensors for ones that exclude each other.</summary>
    [Unity(Type = UnityType.Interface)]
    public interface ISensorCheckCommand : IRelayCanExecuteCommand { }
}
