// Stands in for the host application's message client to the local server and its messages.
// The connect is real; the message format is the host's and is not part of this stand-in.
using System;
using System.Net.Sockets;
using Sytazo.Pipe.Protocol;

namespace Sytazo.EasiNote.Pipe
{
    public class ActionMessageClient
    {
        private const string NoProtocol = "The host's message format is not part of this stand-in.";

        // The open connection to the server.
        private TcpClient _client;

        // Nothing to prepare: each Connect opens its own connection, as a socket can't be reused
        // after a failed attempt.
        public void Init()
        {
        }

        public bool Connect(string host, int port)
        {
            var client = new TcpClient();
            try
            {
                client.Connect(host, port);
                _client = client;
                return true;
            }
            catch (SocketException)
            {
                client.Close();
                return false;
            }
        }

        public void SendMessage(object message)
        {
            throw new NotSupportedException(NoProtocol);
        }

        public void Register<T>(EventHandler<MessageEventArgs<T>> handler)
        {
            throw new NotSupportedException(NoProtocol);
        }

        public void Start()
        {
            throw new NotSupportedException(NoProtocol);
        }
    }
}

namespace Sytazo.EasiNote.Pipe.Messages
{
    public class AppHandshakeMessage
    {
        public string AppName { get; set; }
    }

    public class AppExitMessage
    {
    }

    public class AppActivateMessage
    {
    }

    public class AppDeactivateMessage
    {
    }

    public class InsertPictureMessage
    {
        public string FilePath { get; set; }
    }

    public class InsertVideoMessage
    {
        public string FilePath { get; set; }
    }

    public class NextSlideMessage
    {
    }

    public class PreviousSlideMessage
    {
    }
}

namespace Sytazo.Pipe.Protocol
{
    public class MessageEventArgs<T> : EventArgs
    {
        public MessageEventArgs(T message)
        {
            Message = message;
        }

        public T Message { get; }
    }
}
