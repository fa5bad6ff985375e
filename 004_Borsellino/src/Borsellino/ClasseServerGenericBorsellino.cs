/*
 * Handles one accepted connection: it decrypts each incoming request, asks the
 * IServerHandleDataBorsellino for a response and sends that response back unencrypted through
 * DoSend. It also serves as the factory the listener uses, creating a new instance per connection
 * that shares the same handler.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Net.Sockets;

namespace Borsellino
{
    public class ClasseServerGenericBorsellino : ClasseConnessioneSocketBorsellino, IServerBorsellino, IServerFactoryBorsellino
    {
        #region PROPERTIES

        // Variabili Private
        private TcpClient oClientReference;
        private IServerHandleDataBorsellino ServerHandleData;
        public event EventHandlerSendMessageToInterface SendMessageToInterface;
        public event EventHandlerClosed Closed;
        public event EventHandlerWorkEnd WorkEnd;

        public ClasseServerGenericBorsellino(IServerHandleDataBorsellino ServerHandleData)
        {
            this.ServerHandleData = ServerHandleData;
        }

        #endregion

        #region METHODS
        public IServerBorsellino GetServer()
        {
            return new ClasseServerGenericBorsellino(ServerHandleData);
        }

        /// <summary>
        /// Disconnects, raises Closed with the client, then leaves the listener's shared list;
        /// ClasseListenerBorsellino.Close relies on this removal to finish its loop.
        /// </summary>
        public void Close()
        {            
            Disconnect();

            if (Closed != null)
            {
                Closed(this, oClientReference);
            }

            ClasseListenerBorsellino.Remove(this);
        }

        /// <summary>
        /// Hides the base method to remember the client for the Closed and WorkEnd events.
        /// </summary>
        public new void ConnectTo(TcpClient Client)
        {
            oClientReference = Client;
            base.ConnectTo(Client);
        }

        /// <summary>
        /// Runs once per complete frame; only a non-empty response is sent, and one starting with
        /// "#VALID#" also passes the decrypted request to the interface. A decrypt or handler
        /// exception propagates to HandleData's catch, so nothing is sent for that frame.
        /// </summary>
        public override void OnMessageReceived(object Data)
        {
            string sMyData = ClasseConverter.Decrypt((string)Data);

            string sResponse = "";
            if (ServerHandleData != null)
            {
               sResponse= ServerHandleData.CreateResponse(sMyData);
            }
            
            if (sResponse.Length > 0)
            {
                if (sResponse.StartsWith("#VALID#") && SendMessageToInterface != null)
                {
                    SendMessageToInterface(sMyData);
                }

                DoSend(sResponse);

                if (WorkEnd != null)
                {
                    WorkEnd(this, oClientReference);
                }
            }
        }
    
        #endregion
   }
}
