using System.Drawing;
using System.Windows.Forms;

namespace Borsellino
{
    /// <summary>
    /// Base of the card wallet's windows: one font and look for all of them.
    /// </summary>
    public class frmBaseBorsellino : Form
    {
        public frmBaseBorsellino()
        {
            this.Font = new Font("Tahoma", 9.75F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.StartPosition = FormStartPosition.CenterScreen;
        }
    }
}
