// Stands in for the host application: the module base class, the service locator, the application
// modes and commands that the communication module uses. The host sets the services.
using System.Windows.Input;
using Sytazo.EasiNote.Foundation.Services;

namespace Sytazo.EasiNote.Foundation
{
    public abstract class ModuleBase
    {
        public abstract void Initialize();
    }

    public static class ServiceManager
    {
        public static IAppService AppService { get; set; }

        public static IAppPathService AppPathService { get; set; }

        public static IAppModeService AppModeService { get; set; }

        public static ICommandService CommandService { get; set; }

        public static IBoardService BoardService { get; set; }

        public static IDialogService DialogService { get; set; }
    }

    public enum AppMode
    {
        Desktop
    }

    public static class AppCommands
    {
        public static readonly RoutedCommand Forward = new RoutedCommand(nameof(Forward), typeof(AppCommands));

        public static readonly RoutedCommand Backward = new RoutedCommand(nameof(Backward), typeof(AppCommands));

        public static readonly RoutedCommand ExitDesktopView = new RoutedCommand(nameof(ExitDesktopView), typeof(AppCommands));
    }
}
