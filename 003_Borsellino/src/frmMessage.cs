/*
 * Builds a MessageBox-like dialog in code. GetResults turns the requested button set into a list
 * of DialogResult values, GetText labels each button, and GetIcon picks the system icon. The
 * constructor lays out the icon, the text and a bottom row of buttons. Every static ShowDialog
 * overload funnels into the six-argument one, which creates the form, moves AcceptButton to the
 * requested default, optionally swaps the text font, shows the form modally and disposes it
 * afterwards.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Borsellino
{
    /// <summary>
    /// The wallet's message box: always on top of the card windows (which run TopMost on their own
    /// threads), with the buttons and icon of MessageBox.
    /// </summary>
    public class frmMessage : frmBaseBorsellino
    {
        private Label lblText;
        private PictureBox pctIcon;
        private FlowLayoutPanel pnlButtons;

        public frmMessage(string Text, string Caption, MessageBoxButtons Buttons, MessageBoxIcon Icon)
        {
            this.Text = Caption;
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.ShowInTaskbar = false;
            this.TopMost = true;
            this.ClientSize = new Size(460, 170);

            pctIcon = new PictureBox();
            pctIcon.Location = new Point(12, 12);
            pctIcon.Size = new Size(32, 32);
            Icon oIcon = GetIcon(Icon);
            // For None GetIcon returns null, so the picture box stays empty.
            if (oIcon != null) pctIcon.Image = oIcon.ToBitmap();

            lblText = new Label();
            lblText.Location = new Point(56, 12);
            lblText.Size = new Size(392, 100);
            lblText.Text = Text;

            pnlButtons = new FlowLayoutPanel();
            pnlButtons.Dock = DockStyle.Bottom;
            pnlButtons.Height = 46;
            pnlButtons.FlowDirection = FlowDirection.RightToLeft;
            pnlButtons.Padding = new Padding(6);

            DialogResult[] aResults = GetResults(Buttons);
            // Buttons are added from last to first into a right-to-left flow, so the row reads in
            // GetResults order. For YesNoCancel the panel holds Cancel, No, Yes at indexes 0, 1,
            // 2, and they show as Yes No Cancel from left to right.
            for (int i = aResults.Length - 1; i >= 0; i--)
            {
                Button oButton = new Button();
                oButton.Size = new Size(100, 32);
                oButton.Text = GetText(aResults[i]);
                oButton.DialogResult = aResults[i];
                pnlButtons.Controls.Add(oButton);
                // The first result (OK, Yes, Abort or Retry) becomes the initial AcceptButton,
                // which ShowDialog may later move.
                if (i == 0) this.AcceptButton = oButton;
                // Escape maps to a Cancel button, a No button, or the only button. The loop runs
                // backwards, so in YesNoCancel the No button, reached after Cancel, is the one
                // left as CancelButton. AbortRetryIgnore gets none.
                if (aResults[i] == DialogResult.Cancel || aResults[i] == DialogResult.No || aResults.Length == 1) this.CancelButton = oButton;
            }
            this.Controls.Add(lblText);
            this.Controls.Add(pctIcon);
            this.Controls.Add(pnlButtons);
        }

        public static DialogResult ShowDialog(string Text, string Caption)
        {
            return ShowDialog(Text, Caption, MessageBoxButtons.OK, MessageBoxIcon.None);
        }

        public static DialogResult ShowDialog(string Text, string Caption, MessageBoxButtons Buttons)
        {
            return ShowDialog(Text, Caption, Buttons, MessageBoxIcon.None);
        }

        public static DialogResult ShowDialog(string Text, string Caption, MessageBoxButtons Buttons, MessageBoxIcon Icon)
        {
            return ShowDialog(Text, Caption, Buttons, Icon, MessageBoxDefaultButton.Button1);
        }

        public static DialogResult ShowDialog(string Text, string Caption, MessageBoxButtons Buttons, MessageBoxIcon Icon, MessageBoxDefaultButton DefaultButton)
        {
            return ShowDialog(Text, Caption, Buttons, Icon, DefaultButton, null);
        }

        /// <summary>DefaultButton is the button Enter presses; TextFont, when given, is the message's font.</summary>
        public static DialogResult ShowDialog(string Text, string Caption, MessageBoxButtons Buttons, MessageBoxIcon Icon, MessageBoxDefaultButton DefaultButton, Font TextFont)
        {
            using (frmMessage oForm = new frmMessage(Text, Caption, Buttons, Icon))
            {
                // Button1, Button2 and Button3 become 0, 1 and 2. Because the panel holds the
                // buttons in reverse, the nth result sits at index Count-1-n. For example, YesNo
                // with Button2 gives 2-1-1 = 0, the No button. A default beyond the button count
                // keeps the constructor's choice.
                int nDefault = DefaultButton == MessageBoxDefaultButton.Button3 ? 2 : DefaultButton == MessageBoxDefaultButton.Button2 ? 1 : 0;
                if (nDefault < oForm.pnlButtons.Controls.Count)
                {
                    oForm.AcceptButton = (Button)oForm.pnlButtons.Controls[oForm.pnlButtons.Controls.Count - 1 - nDefault];
                }
                if (TextFont != null)
                {
                    oForm.lblText.Font = TextFont;
                }
                // The clicked button's DialogResult is returned before the using block disposes
                // the form.
                return oForm.ShowDialog();
            }
        }

        /// <summary>
        /// Each array is in left-to-right display order. OK, and any set not listed, give a single
        /// OK button.
        /// </summary>
        private static DialogResult[] GetResults(MessageBoxButtons Buttons)
        {
            switch (Buttons)
            {
                case MessageBoxButtons.OKCancel: return new DialogResult[] { DialogResult.OK, DialogResult.Cancel };
                case MessageBoxButtons.AbortRetryIgnore: return new DialogResult[] { DialogResult.Abort, DialogResult.Retry, DialogResult.Ignore };
                case MessageBoxButtons.YesNoCancel: return new DialogResult[] { DialogResult.Yes, DialogResult.No, DialogResult.Cancel };
                case MessageBoxButtons.YesNo: return new DialogResult[] { DialogResult.Yes, DialogResult.No };
                case MessageBoxButtons.RetryCancel: return new DialogResult[] { DialogResult.Retry, DialogResult.Cancel };
                default: return new DialogResult[] { DialogResult.OK };
            }
        }

        /// <summary>
        /// These are the Italian captions. OK, and any result not listed, read "OK".
        /// </summary>
        private static string GetText(DialogResult Result)
        {
            switch (Result)
            {
                case DialogResult.Cancel: return "Annulla";
                case DialogResult.Abort: return "Interrompi";
                case DialogResult.Retry: return "Riprova";
                case DialogResult.Ignore: return "Ignora";
                case DialogResult.Yes: return "Sì";
                case DialogResult.No: return "No";
                default: return "OK";
            }
        }

        /// <summary>
        /// Hand, Stop, Asterisk and Exclamation share values with the listed icons, so only None
        /// reaches the null default.
        /// </summary>
        private static Icon GetIcon(MessageBoxIcon Icon)
        {
            switch (Icon)
            {
                case MessageBoxIcon.Error: return SystemIcons.Error;
                case MessageBoxIcon.Question: return SystemIcons.Question;
                case MessageBoxIcon.Warning: return SystemIcons.Warning;
                case MessageBoxIcon.Information: return SystemIcons.Information;
                default: return null;
            }
        }
    }
}
