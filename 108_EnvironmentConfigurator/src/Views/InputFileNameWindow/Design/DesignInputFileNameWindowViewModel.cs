/*
 * Subclass of InputFileNameWindowViewModel that adds no members of its own.
 */
using EnvironmentConfigurator.Core;
using EnvironmentConfigurator.Services;

namespace EnvironmentConfigurator.Views.InputFileNameWindow.Design;

public class DesignInputFileNameWindowViewModel : InputFileNameWindowViewModel
{
}
