/*
 * Shows a borderless, maximized form with two rotated labels docked on its left and right edges:
 * the left one with fixed text, the right one blank until a caller fills it.
 */
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Borsellino
{
    /// <summary>
    /// Summary description for frmTransparentBack.
    /// </summary>
    public class frmTransparentBack : frmBaseBorsellino
    {
        /// <summary>
        /// Left-edge label, rotated -90 degrees, whose text InitializeComponent sets and nothing
        /// here changes.
        /// </summary>
        private clsLabelBorsellinoBackForm clsLabelBorsellinoBackForm1;
        /// <summary>
        /// Public so callers can set the right-edge label's text; rotated 90 degrees and blank
        /// after construction.
        /// </summary>
        public clsLabelBorsellinoBackForm MsgBackVar;
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components =null;
   
        public frmTransparentBack()
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            // Managed components are released only on explicit disposal; the base class is still
            // called either way.
            if( disposing )
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose( disposing );
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.clsLabelBorsellinoBackForm1 = new Borsellino.clsLabelBorsellinoBackForm();
            this.MsgBackVar = new Borsellino.clsLabelBorsellinoBackForm();
            this.SuspendLayout();
            // 
            // clsLabelBorsellinoBackForm1
            // 
            this.clsLabelBorsellinoBackForm1.Angle = -90F;
            this.clsLabelBorsellinoBackForm1.Dock = System.Windows.Forms.DockStyle.Left;
            this.clsLabelBorsellinoBackForm1.Font = new System.Drawing.Font("Tahoma", 20.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.clsLabelBorsellinoBackForm1.Location = new System.Drawing.Point(0, 0);
            this.clsLabelBorsellinoBackForm1.Name = "clsLabelBorsellinoBackForm1";
            this.clsLabelBorsellinoBackForm1.Size = new System.Drawing.Size(46, 419);
            this.clsLabelBorsellinoBackForm1.TabIndex = 0;
            this.clsLabelBorsellinoBackForm1.Text = "BORSELLINO";
            // 
            // MsgBackVar
            // 
            this.MsgBackVar.Angle = 90F;
            this.MsgBackVar.Dock = System.Windows.Forms.DockStyle.Right;
            this.MsgBackVar.Font = new System.Drawing.Font("Tahoma", 20.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.MsgBackVar.Location = new System.Drawing.Point(376, 0);
            this.MsgBackVar.Name = "MsgBackVar";
            this.MsgBackVar.Size = new System.Drawing.Size(46, 419);
            this.MsgBackVar.TabIndex = 1;

            // 
            // frmTransparentBack
            // 
            this.ClientSize = new System.Drawing.Size(422, 419);
            this.Controls.Add(this.MsgBackVar);
            this.Controls.Add(this.clsLabelBorsellinoBackForm1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "frmTransparentBack";
            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            this.ResumeLayout(false);
        }
        #endregion
    }
}
