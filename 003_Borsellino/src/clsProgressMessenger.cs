/*
 * Keeps a single shared progress-message form behind static methods, which all reach it through
 * ProgressMessageForm. That method creates the form on first use, and again after CloseMessage has
 * closed, disposed and cleared it, so later calls always get a live form.
 */
using System.Windows.Forms;

namespace Borsellino {
    public class clsProgressMessenger {
        private clsProgressMessenger() {
        }
        static frmProgressMessage frmMessage;
        public static frmProgressMessage ProgressMessageForm() {
            if (frmMessage == null)
                frmMessage = new frmProgressMessage();
            return frmMessage;
        }

        public static void Show() {
            ProgressMessageForm().Show();
            // Processes pending window messages so the form paints before the caller's work
            // continues.
            Application.DoEvents();
        }

        public static void Show(System.Drawing.Point Location) {
            ProgressMessageForm().StartPosition = FormStartPosition.Manual;
            ProgressMessageForm().Location = Location;
            ProgressMessageForm().Show();
        }

        public static void SetOpacity(double Opacity) {
            ProgressMessageForm().Opacity = Opacity;
        }

        public static void CloseMessage() {
            if (frmMessage != null) {
                frmMessage.Close();
                frmMessage.Dispose();
                frmMessage = null;
            }

        }

        public static void SetMessage(string Message) {
            ProgressMessageForm().Message = Message;
        }
    }
}
