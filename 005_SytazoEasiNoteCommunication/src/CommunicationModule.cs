/*
 * Bridges the note application and a local helper process named swenserver over a loopback socket.
 * When the application reports it is ready, a background task may launch the helper from the
 * extensions folder, then connects an ActionMessageClient with retries. Once connected it sends a
 * handshake, registers callbacks for inserting pictures and videos and for turning slides, and
 * forwards the application's close, activate and deactivate events as messages. Every incoming
 * callback does its work on the WPF dispatcher, because it touches the board and the main window.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using Sytazo.EasiNote.Foundation;
using Sytazo.EasiNote.Pipe;
using Sytazo.EasiNote.Pipe.Messages;
using Sytazo.EasiNote.Utils;
using Sytazo.Paint.Extensions;
using Microsoft.Practices.Prism.MefExtensions.Modularity;
using Application = System.Windows.Application;
using Protocol = Sytazo.Pipe.Protocol;

namespace Sytazo.EasiNote.Communication
{
    [ModuleExport(typeof(CommunicationModule))]
    internal class CommunicationModule : ModuleBase
    {
        /// <summary>
        /// Started means no launch was attempted, because the helper is already running or its
        /// executable is absent; the client still connects in both cases. StartSuccess means a new
        /// process was launched. StartFailed means the launch threw, and no client is run.
        /// </summary>
        private enum RunServerResult
        {
            Started,
            StartSuccess,
            StartFailed
        }

        private const string ServerFileName = "swenserver.exe";
        /// <summary>
        /// Used both as the process name to look for and as the subfolder of the extensions folder
        /// that holds the executable.
        /// </summary>
        private const string ServerName = "swenserver";

        private const string AppName = "Note";

        /// <summary>
        /// Only subscribes here; launching and connecting wait until the application is ready.
        /// </summary>
        public override void Initialize()
        {
            ServiceManager.AppService.ApplicationReady += OnApplicationReady;
        }

        private void OnApplicationReady(object sender, EventArgs eventArgs)
        {
            // Runs on a pool thread so that the sleeps and connection retries below never block
            // the thread that raised ApplicationReady.
            var runTask = new Task(() =>
            {
                try
                {
                    // Only FileNotFoundException is caught and logged here.
                    switch (RunServer())
                    {
                        case RunServerResult.Started:
                            RunClient();
                            break;
                        case RunServerResult.StartSuccess:
                            // Gives a freshly launched helper two seconds to begin listening
                            // before the first connection attempt.
                            Thread.Sleep(2000);
                            RunClient();
                            break;
                        case RunServerResult.StartFailed:
                            break;
                    }
                }
                catch (FileNotFoundException e)
                {
                    Log.Error(e);
                }
            });
            runTask.Start();
        }

        private static bool IsServerRunning()
        {
            try
            {
                // A failure while enumerating processes counts as not running, which leads to a
                // launch attempt.
                return Process.GetProcessesByName(ServerName).Any();
            }
            catch (Exception)
            {
                return false;
            }
        }

        private static RunServerResult RunServer()
        {
            var runResult = RunServerResult.Started;
            // Resolves to ExtensionsFolder\swenserver\swenserver.exe.
            var serverPath = Path.Combine(ServiceManager.AppPathService.ExtensionsFolder, ServerName, ServerFileName);
            // If the executable is missing, nothing is launched and the result stays Started, so a
            // client connection is still attempted.
            if (File.Exists(serverPath) && !IsServerRunning())
            {
                try
                {
                    Process.Start(serverPath);
                    runResult = RunServerResult.StartSuccess;
                }
                catch (Exception)
                {
                    runResult = RunServerResult.StartFailed;
                    Log.Info("NoteServer start failed");
                }
            }
            return runResult;
        }

        private static void RunClient()
        {
            var actionMessageClient = new ActionMessageClient();
            // Init is called once, and the same client is reused across every connection attempt.
            actionMessageClient.Init();
            // Makes up to five attempts, sleeping one second after each failure, the last one
            // included, so it gives up silently after about five seconds plus connect time.
            for (var i = 0; i < 5; ++i)
            {
                if (InitializeClient(actionMessageClient))
                {
                    break;
                }
                Thread.Sleep(1000);
            }
        }

        private static bool InitializeClient(ActionMessageClient actionMessageClient)
        {
            // Connects to the loopback address on a fixed port; a false result lets RunClient
            // retry.
            var isConnected = actionMessageClient.Connect("127.0.0.1", 3123);
            if (isConnected)
            {
                // The handshake is sent first, and the handlers are registered before Start is
                // called.
                actionMessageClient.SendMessage(new AppHandshakeMessage
                {
                    AppName = "EasiNote"
                });
                RegisterMessageHandlers(actionMessageClient);
                actionMessageClient.Start();

                // These lambdas capture the client and are attached only after a successful
                // connection, so lifecycle messages are sent only from a connected client.
                ServiceManager.AppService.Closed += (sender, e) =>
                {
                    actionMessageClient.SendMessage(new AppExitMessage());
                };

                ServiceManager.AppService.Deactivated += (sender, e) =>
                {
                    actionMessageClient.SendMessage(new AppDeactivateMessage());
                };

                ServiceManager.AppService.Activated += (sender, e) =>
                {
                    actionMessageClient.SendMessage(new AppActivateMessage());
                };
                return true;
            }
            return false;
        }

        private static void RegisterMessageHandlers(ActionMessageClient actionMessageClient)
        {
            actionMessageClient.Register<InsertVideoMessage>(InsertVideoCallback);
            actionMessageClient.Register<InsertPictureMessage>(InsertPictureCallback);
            actionMessageClient.Register<NextSlideMessage>(NextSlideCallback);
            actionMessageClient.Register<PreviousSlideMessage>(PreviousSlideCallback);
        }

        /// <summary>
        /// Runs the Forward command on the UI thread; Invoke blocks the calling thread until it
        /// completes.
        /// </summary>
        private static void NextSlideCallback(object sender, Protocol.MessageEventArgs<NextSlideMessage> messageEventArgs)
        {
            Application.Current.Dispatcher.Invoke(() =>
            {
                // Slide navigation requests are ignored while the app is in Desktop mode.
                if (ServiceManager.AppModeService.CurrentMode == AppMode.Desktop)
                {
                    return;
                }
                ServiceManager.CommandService.Execute(AppCommands.Forward);
            });
        }

        private static void PreviousSlideCallback(object sender, Protocol.MessageEventArgs<PreviousSlideMessage> e)
        {
            // Same as NextSlideCallback, but runs Backward.
            Application.Current.Dispatcher.Invoke(() =>
            {
                if (ServiceManager.AppModeService.CurrentMode == AppMode.Desktop)
                {
                    return;
                }
                ServiceManager.CommandService.Execute(AppCommands.Backward);
            });
        }

        private static void InsertPictureCallback(object sender, Protocol.MessageEventArgs<InsertPictureMessage> e)
        {
            // A path that does not exist is dropped without any message; this check runs before
            // switching to the UI thread.
            if (File.Exists(e.Message.FilePath))
            {
                Application.Current.Dispatcher.Invoke(() =>
                {
                    // 无论当前板书的mode是什么, 都将mode设置为SelectMode
                    // 支持恢复, 可以选中插入的元素
                    if (ServiceManager.AppModeService.CurrentMode == AppMode.Desktop)
                    {
                        ServiceManager.CommandService.Execute(AppCommands.ExitDesktopView);
                    }

                    var picture = new Paint.Images.Picture(e.Message.FilePath);
                    var slideSize = new Size(ServiceManager.BoardService.CurrentSlide.Width, ServiceManager.BoardService.CurrentSlide.Height);
                    var pictureSize = new Size(picture.BitmapWidth, picture.BitmapHeight);
                    var scaleLimit = 0.8;
                    // Fits the picture to 80% of whichever slide side is limiting. Example: on a
                    // 1600x900 slide (ratio 1.78), a 2000x1000 picture (ratio 2) is wider, so its
                    // width is set to 1280 and it is placed at x = (1600-1280)/2 = 160.
                    if (pictureSize.Width / pictureSize.Height > slideSize.Width / slideSize.Height)
                    {
                        pictureSize = pictureSize.UniformSetWidth(slideSize.Width * scaleLimit);
                    }
                    else
                    {
                        pictureSize = pictureSize.UniformSetHeight(slideSize.Height * scaleLimit);
                    }

                    // Centers the scaled picture on the slide.
                    var layout = new Rect((slideSize.Width - pictureSize.Width)/2, (slideSize.Height - pictureSize.Height)/2, pictureSize.Width, pictureSize.Height);
                    picture.SetLayout(layout);

                    // 切换到选择模式。
                    ServiceManager.BoardService.CurrentMode = Paint.Modes.Selector;
                    ServiceManager.BoardService.AddElementSmartly(picture, true);
                    // Brings a minimized main window back, maximized, so the inserted picture is
                    // visible.
                    if (Application.Current.MainWindow.WindowState == WindowState.Minimized)
                    {
                        Application.Current.MainWindow.WindowState = WindowState.Maximized;
                    }
                });
            }            
        }

        private static void InsertVideoCallback(object sender, Protocol.MessageEventArgs<InsertVideoMessage> e)
        {
            if (File.Exists(e.Message.FilePath))
            {
                Application.Current.Dispatcher.Invoke(() =>
                {
                    if (ServiceManager.AppModeService.CurrentMode == AppMode.Desktop)
                    {
                        ServiceManager.CommandService.Execute(AppCommands.ExitDesktopView);
                    }
                    try
                    {
                        var media = new Paint.Medias.Media(e.Message.FilePath);
                        // Failed can fire after insertion; the board-membership check keeps an
                        // element that has already been removed from showing a dialog.
                        media.Failed += (s, ee) =>
                        {
                            if (!ServiceManager.BoardService.ContainsElement(media))
                            {
                                return;
                            }
                            ServiceManager.DialogService.Show(Lang.Get("MediaPlayingProblem"), Lang.Get("Lang.File.WarnTitle"), MessageBoxButton.OK);
                        };

                        // Switches to selection mode before adding, so the inserted media can be
                        // selected.
                        ServiceManager.BoardService.CurrentMode = Paint.Modes.Selector;
                        ServiceManager.BoardService.AddElementSmartly(media, true);
                    }
                    catch (Exception)
                    {
                        // Any exception while creating or adding the media produces a generic
                        // warning instead of escaping the dispatcher call.
                        ServiceManager.DialogService.Show(Lang.Get("MediaPlayUnknownProblem"), Lang.Get("Lang.File.WarnTitle"), MessageBoxButton.OK);
                    }
                    // Unlike the picture path, this one checks for a null main window and restores
                    // it to Normal rather than Maximized.
                    var mainWindow = Application.Current.MainWindow;
                    if (mainWindow != null && mainWindow.WindowState == WindowState.Minimized)
                    {
                        mainWindow.WindowState = WindowState.Normal;
                    }
                });
            }           
        }
    }
}
