/*
 * Defines a server contract: attach a TcpClient, close it, and receive text, closure and work-end
 * events.
 */
using System.Net.Sockets;

namespace Borsellino
{
    public delegate void EventHandlerSendMessageToInterface(string Text);
    /// <summary>
    /// Both handlers receive the server and its client, so one subscriber can serve many
    /// connections.
    /// </summary>
    public delegate void EventHandlerClosed(IServerBorsellino Server, TcpClient Client);
    public delegate void EventHandlerWorkEnd(IServerBorsellino Server, TcpClient Client);


    public interface IServerBorsellino
    {
        void ConnectTo(TcpClient Client);

        void Close();

        event EventHandlerSendMessageToInterface SendMessageToInterface;
        event EventHandlerClosed Closed;
        event EventHandlerWorkEnd WorkEnd;

    }
}
