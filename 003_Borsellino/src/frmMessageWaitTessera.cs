using System.Drawing;
using System.Windows.Forms;

namespace Borsellino
{
    /// <summary>
    /// "Do not remove the card" notice laid over the card window while an operation is saved.
    /// </summary>
    public class frmMessageWaitTessera : frmBaseBorsellino
    {
        public frmMessageWaitTessera()
        {
            this.FormBorderStyle = FormBorderStyle.None;
            this.ShowInTaskbar = false;
            this.TopMost = true;
            this.StartPosition = FormStartPosition.Manual;
            Label lblMessage = new Label();
            lblMessage.Dock = DockStyle.Fill;
            lblMessage.TextAlign = ContentAlignment.MiddleCenter;
            lblMessage.Font = new Font("Tahoma", 14F, FontStyle.Bold);
            lblMessage.Text = "Operazione in corso...\r\nNon rimuovere la tessera.";
            this.Controls.Add(lblMessage);
        }

        /// <summary>Shows the notice centred on the given window bounds.</summary>
        public void StartView(Rectangle Bounds)
        {
            this.Size = new Size(400, 120);
            this.Location = new Point(Bounds.X + (Bounds.Width - this.Width) / 2, Bounds.Y + (Bounds.Height - this.Height) / 2);
            this.Show();
            this.Refresh();
        }

        public void EndView()
        {
            this.Hide();
        }
    }
}
