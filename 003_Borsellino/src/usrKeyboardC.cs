/*
 * Builds a grid of buttons in code: four rows of digits and letters plus three wide keys on the
 * right. One handler serves every key and raises ButtonPressed with that key's Tag text.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Borsellino
{
    /// <summary>
    /// On-screen keyboard of the card window: each key raises ButtonPressed with its text (a
    /// character, or TAB, ENTER, BACKSPACE).
    /// </summary>
    public class usrKeyboardC : UserControl
    {
        public delegate void DButtonPressed(string cText);
        public event DButtonPressed ButtonPressed;

        private static readonly string[] aRows = { "1234567890", "QWERTYUIOP", "ASDFGHJKL", "ZXCVBNM" };

        public usrKeyboardC()
        {
            int nKey = 54, nTop = 2;
            foreach (string cRow in aRows)
            {
                // Keys are 54 wide with a 2-pixel gap, and a shorter row shifts right by half its
                // missing keys. The 9-key row starts at 2 + 1*54/2 = 29, and the 7-key row at 83.
                int nLeft = 2 + (10 - cRow.Length) * nKey / 2;
                foreach (char c in cRow)
                {
                    AddKey(c.ToString(), nLeft, nTop, nKey);
                    nLeft += nKey + 2;
                }
                nTop += 44;
            }
            // The wide keys sit right of the ten-key rows at x = 2 + 10*56 = 562 with width 88,
            // one each at tops 2, 46 and 90.
            AddKey("BACKSPACE", 2 + 10 * (nKey + 2), 2, 2 * nKey - 20);
            AddKey("TAB", 2 + 10 * (nKey + 2), 46, 2 * nKey - 20);
            AddKey("ENTER", 2 + 10 * (nKey + 2), 90, 2 * nKey - 20);
        }

        private void AddKey(string cText, int nLeft, int nTop, int nWidth)
        {
            Button oKey = new Button();
            oKey.Text = cText;
            oKey.Tag = cText;
            // TabStop false keeps Tab navigation off the keys.
            oKey.TabStop = false;
            oKey.Location = new Point(nLeft, nTop);
            oKey.Size = new Size(nWidth, 42);
            oKey.Click += new EventHandler(this.Key_Click);
            this.Controls.Add(oKey);
        }

        private void Key_Click(object sender, EventArgs e)
        {
            // With no subscriber a click does nothing.
            if (ButtonPressed != null)
            {
                ButtonPressed((string)((Control)sender).Tag);
            }
        }
    }
}
