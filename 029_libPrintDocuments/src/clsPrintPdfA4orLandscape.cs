/*
 * Asks the user in a small modal window whether to print A4 in portrait or landscape, and returns
 * true for landscape. Two copies of a private button type show each choice as an image and a
 * caption, and each button's DialogResult closes the window with its answer.
 */
using System.Drawing;
using System.Windows.Forms;

namespace libPrintDocuments
{
    public static class clsPrintPdfA4orLandscape
    {
        public static bool MenuA4orLandScape()
        {
            Form frmMenu = new Form();
            frmMenu.FormBorderStyle = FormBorderStyle.FixedToolWindow;
            frmMenu.Text = "Formato";
            clsButtonFormato oBtn;

            oBtn = new clsButtonFormato();
            oBtn.IsLandScape = false;
            // The portrait button answers No.
            oBtn.DialogResult = DialogResult.No;
            oBtn.Dock = DockStyle.Left;
            frmMenu.Controls.Add(oBtn);
            // Docked controls are laid out in reverse z-order, so bringing each new button to the
            // front places it right of the one before: portrait on the left, landscape on the
            // right.
            oBtn.BringToFront();


            oBtn = new clsButtonFormato();
            oBtn.DialogResult = DialogResult.Yes;
            oBtn.IsLandScape = true;
            oBtn.Dock = DockStyle.Left;
            frmMenu.Controls.Add(oBtn);
            oBtn.BringToFront();


            // The client area fits the two 100-pixel-wide buttons side by side.
            frmMenu.ClientSize = new Size(oBtn.Width * 2 + frmMenu.Padding.Horizontal, oBtn.Height);
            frmMenu.MaximumSize = new Size(oBtn.Width * 2 + frmMenu.Padding.Horizontal + SystemInformation.BorderSize.Width, oBtn.Height + frmMenu.Padding.Vertical + SystemInformation.ToolWindowCaptionHeight + 25);
            frmMenu.TopMost = true;
            frmMenu.StartPosition = FormStartPosition.CenterScreen;
            // Only the landscape button returns Yes; closing the window any other way gives false.
            bool lOk = frmMenu.ShowDialog() == DialogResult.Yes;
            frmMenu.Close();
            frmMenu.Dispose();
            return lOk;
        }
        /// <summary>
        /// Fixed 100 by 100 pixel button with its image above its caption, starting as the portrait
        /// choice.
        /// </summary>
        private class clsButtonFormato : Button
        {
            bool isLandScape;

            public clsButtonFormato()
            {
                this.UseVisualStyleBackColor = false;
                this.MaximumSize = new Size(100, 100);
                this.MinimumSize = new Size(100, 100);
                this.Image = Properties.Resources.A4;
                this.ImageAlign = ContentAlignment.TopCenter;
                this.TextAlign = ContentAlignment.BottomCenter;
                this.Text = "A4";
            }

            public bool IsLandScape
            {
                get { return isLandScape; }
                // Setting the flag switches the picture and caption between the portrait and
                // landscape resources.
                set
                {
                    isLandScape = value;
                    if (value)
                    {
                        this.Image = Properties.Resources.A4_LANDSCAPE;
                        this.Text = "A4 Landscape";
                    }
                    else
                    {
                        this.Image = Properties.Resources.A4;
                        this.Text = "A4";
                    }
                }
            }
        }
    }
}
