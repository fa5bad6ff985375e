using System.Drawing;
using System.Windows.Forms;

namespace WinAppBordero
{
    /// <summary>
    /// Button that can show a check: Checked and Unchecked draw a check box at its left, the
    /// default Indeterminate makes it a plain button.
    /// </summary>
    public class clsButtonBase : Button
    {
        private CheckState checkState = CheckState.Indeterminate;

        public CheckState CheckState
        {
            get => checkState;
            set { checkState = value; Invalidate(); }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (checkState != CheckState.Indeterminate)
            {
                ControlPaint.DrawCheckBox(e.Graphics, new Rectangle(6, (Height - 16) / 2, 16, 16),
                    checkState == CheckState.Checked ? ButtonState.Checked : ButtonState.Normal);
            }
        }
    }
}
