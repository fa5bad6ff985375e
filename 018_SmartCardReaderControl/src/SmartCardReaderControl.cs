/*
 * Shows one smart-card reader slot as a fixed-size panel with a caption, a reader picture and a
 * card label. Callers update it as events happen, and each method sets the picture visibility
 * itself.
 */
using System.Windows.Forms;

namespace SmartCardReaderControl
{
    [System.Drawing.ToolboxBitmap(@"C:\Users\devuser\Documents\Visual Studio 2017\Projects\SEALS_SERVER-RX\Images\smart_card_reader.bmp")]
    public partial class SmartCardReaderControl : UserControl
    {

        public SmartCardReaderControl()
        {
            InitializeComponent();
        }
        public SmartCardReaderControl(int slot)
        {
            InitializeComponent();
            this.SlotBox.Text = "SLOT USB " + slot.ToString();
        }
        public void setSlotNumber(int slot)
        {
            this.SlotBox.Text = "SLOT USB " + slot.ToString();
        }
        /// <summary>
        /// Only swaps the images, so the label keeps whatever text and color it last had.
        /// </summary>
        public void cardIsIn()
        {
            this.pictureBoxSCRwithoutCard.Visible = false;
            this.pictureBoxSCRwithCard.Visible = true;
        }
        /// <summary>
        /// Black text marks an initialized card and red an uninitialized one. The color persists
        /// after cardIsOut, which clears only the text.
        /// </summary>
        public void cardIsIn(string sc, bool isInitialized) 
        {
            if (isInitialized == true) 
            {
                this.smartCard.ForeColor = System.Drawing.Color.Black;
            }
            else
            {
                this.smartCard.ForeColor = System.Drawing.Color.Red;
            }
            this.smartCard.Text = sc;
            this.pictureBoxSCRwithoutCard.Visible = false;
            this.pictureBoxSCRwithCard.Visible = true;
        }
        public void cardIsOut()
        {
            this.smartCard.Text = "";
            this.pictureBoxSCRwithCard.Visible = false;
            this.pictureBoxSCRwithoutCard.Visible = true;
        }
        /// <summary>
        /// Hides both images, leaving just the caption and any label text.
        /// </summary>
        public void readerIsOut()
        {
            this.pictureBoxSCRwithCard.Visible = false;
            this.pictureBoxSCRwithoutCard.Visible = false;
        }
    }
}
