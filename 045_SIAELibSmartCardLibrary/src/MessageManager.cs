/*
 * Gives the program one shared holder for a display-message callback that takes a uint message
 * code and a string. The holder is created lazily on the first read of Instance.
 */
using System.Windows.Forms;

namespace SIAELib.SmartCardLibrary
{
    public class MessageManager
    {
        // THE Notification delegate
        public delegate bool NotifyDisplayMsgEvt(uint WM, string msg);

        static MessageManager m_instance = null;

        // The notification event
        event NotifyDisplayMsgEvt m_evMessage;

        /// <summary>
        /// Assigning through this setter replaces the whole delegate chain, so handlers attached
        /// earlier are dropped.
        /// </summary>
        public NotifyDisplayMsgEvt NotifyDisplayMsg
        {
            get { return m_evMessage; }
            set { m_evMessage = value; }
        }

        public static MessageManager Instance
        {
            get
            {
                if (m_instance == null)
                    m_instance = new MessageManager();
                return m_instance;
            }
        }

    }

}
