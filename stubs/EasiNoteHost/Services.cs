// Stands in for the host application: the services that the communication module reaches through
// ServiceManager, with only the members it uses.
using System;
using System.Windows;
using System.Windows.Input;
using Sytazo.Paint;

namespace Sytazo.EasiNote.Foundation.Services
{
    public interface IAppService
    {
        event EventHandler ApplicationReady;

        event EventHandler Closed;

        event EventHandler Activated;

        event EventHandler Deactivated;
    }

    public interface IAppPathService
    {
        string ExtensionsFolder { get; }
    }

    public interface IAppModeService
    {
        AppMode CurrentMode { get; }
    }

    public interface ICommandService
    {
        void Execute(ICommand command);
    }

    public interface IBoardService
    {
        Slide CurrentSlide { get; }

        Modes CurrentMode { get; set; }

        void AddElementSmartly(Element element, bool select);

        bool ContainsElement(Element element);
    }

    public interface IDialogService
    {
        void Show(string message, string title, MessageBoxButton button);
    }
}
