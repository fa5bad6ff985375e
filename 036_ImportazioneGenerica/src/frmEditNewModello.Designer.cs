using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;

namespace ImportazioneGenerica
{
    partial class frmEditNewModello
    {
        private IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        void InitializeComponent()
        {
            this.components = new Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(frmEditNewModello));
            this.lblNome = new Label();
            this.txtNome = new TextBox();
            this.imageListMODELLI = new ImageList(this.components);
            this.flowLayoutPanelMENU = new FlowLayoutPanel();
            this.btnExit = new Button();
            this.panel1 = new Panel();
            this.btnSave = new Button();
            this.flowLayoutPanelMENU.SuspendLayout();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // lblNome
            // 
            this.lblNome.Dock = DockStyle.Top;
            this.lblNome.Location = new Point(3, 3);
            this.lblNome.Name = "lblNome";
            this.lblNome.Size = new Size(259, 38);
            this.lblNome.TabIndex = 0;
            this.lblNome.Text = "Nome";
            this.lblNome.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // txtNome
            // 
            this.txtNome.Dock = DockStyle.Fill;
            this.txtNome.Location = new Point(3, 41);
            this.txtNome.Name = "txtNome";
            this.txtNome.Size = new Size(259, 27);
            this.txtNome.TabIndex = 1;
            // 
            // imageListMODELLI
            // 
            this.imageListMODELLI.ImageStream = ((ImageListStreamer)(resources.GetObject("imageListMODELLI.ImageStream")));
            this.imageListMODELLI.TransparentColor = Color.Transparent;
            this.imageListMODELLI.Images.SetKeyName(0, "book_add_128.png");
            this.imageListMODELLI.Images.SetKeyName(1, "book_remove_128.png");
            this.imageListMODELLI.Images.SetKeyName(2, "book_save_128.png");
            this.imageListMODELLI.Images.SetKeyName(3, "book_close_128.png");
            this.imageListMODELLI.Images.SetKeyName(4, "book_reload_128.png");
            // 
            // flowLayoutPanelMENU
            // 
            this.flowLayoutPanelMENU.BorderStyle = BorderStyle.FixedSingle;
            this.flowLayoutPanelMENU.Controls.Add(this.btnExit);
            this.flowLayoutPanelMENU.Controls.Add(this.panel1);
            this.flowLayoutPanelMENU.Controls.Add(this.btnSave);
            this.flowLayoutPanelMENU.Dock = DockStyle.Top;
            this.flowLayoutPanelMENU.Location = new Point(0, 0);
            this.flowLayoutPanelMENU.Name = "flowLayoutPanelMENU";
            this.flowLayoutPanelMENU.Size = new Size(585, 108);
            this.flowLayoutPanelMENU.TabIndex = 2;
            // 
            // btnExit
            // 
            this.btnExit.BackColor = Color.Gainsboro;
            this.btnExit.ImageIndex = 3;
            this.btnExit.ImageList = this.imageListMODELLI;
            this.btnExit.Location = new Point(3, 3);
            this.btnExit.Name = "btnExit";
            this.btnExit.Size = new Size(150, 100);
            this.btnExit.TabIndex = 4;
            this.btnExit.Text = "Uscita";
            this.btnExit.TextImageRelation = TextImageRelation.ImageAboveText;
            this.btnExit.UseVisualStyleBackColor = false;
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.txtNome);
            this.panel1.Controls.Add(this.lblNome);
            this.panel1.Location = new Point(159, 3);
            this.panel1.Name = "panel1";
            this.panel1.Padding = new Padding(3);
            this.panel1.Size = new Size(265, 100);
            this.panel1.TabIndex = 3;
            // 
            // btnSave
            // 
            this.btnSave.BackColor = Color.Gainsboro;
            this.btnSave.ImageIndex = 2;
            this.btnSave.ImageList = this.imageListMODELLI;
            this.btnSave.Location = new Point(430, 3);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new Size(150, 100);
            this.btnSave.TabIndex = 2;
            this.btnSave.Text = "Salva";
            this.btnSave.TextImageRelation = TextImageRelation.ImageAboveText;
            this.btnSave.UseVisualStyleBackColor = false;
            // 
            // frmEditNewModello
            // 
            this.ClientSize = new Size(585, 106);
            this.Controls.Add(this.flowLayoutPanelMENU);
            this.Name = "frmEditNewModello";
            this.Opacity = 1D;
            this.Text = "Modello";
            this.TopMost = true;
            this.flowLayoutPanelMENU.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion
        private Label lblNome;
        private TextBox txtNome;
        private ImageList imageListMODELLI;
        private FlowLayoutPanel flowLayoutPanelMENU;
        private Button btnExit;
        private Button btnSave;
        private Panel panel1;
    }
}
