/*
 * Shows a status line, a number, an expiry text and a balance over a fixed 250×158 background
 * image, plus a bottom-docked application id line and a hidden command button. Callers fill it
 * through SetValoriTessera and SetApplicationId, which only overwrite label text.
 */
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Borsellino
{
    public class usrNumTessera : UserControl
    {
        #region ========== Variabili Locali ==========
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.ImageList imageListLetters;
        private System.Windows.Forms.Label lblNumero;
        private System.Windows.Forms.Label lblDescNumero;
        private System.Windows.Forms.Label lblDescScad;
        private System.Windows.Forms.Label lblScad;
        private System.Windows.Forms.Label lblSaldo;
        private System.Windows.Forms.Label lblDescSaldo;
        private System.Windows.Forms.Label lblStato;
        private System.Windows.Forms.Button btnOnTessera;
        private System.Windows.Forms.Label lblApplicationId;
        #endregion

        #region ========== Costruttore ==========
        public usrNumTessera()
            : base()
        {
            InitializeComponent();
        }

        #endregion

        #region ========== Gestione Visibilita ==========

        public void SetValoriTessera(string Numero, string Stato, string Scadenza,decimal Saldo)
        {
            this.lblStato.Text = Stato;
            this.lblNumero.Text = Numero;
            this.lblScad.Text = Scadenza;
            // Separators follow the current culture, and the "0" before the decimal point keeps
            // zero visible: 0 gives "0.00 €" and 1234.5 gives "1,234.50 €" under the invariant
            // culture.
            this.lblSaldo.Text = Saldo.ToString("###,###,##0.00") + " €";
        }
        #endregion

        #region ========== Proprietà ==========

        /// <summary>
        /// The designer creates this button hidden; callers read it to show it and attach their own
        /// handler.
        /// </summary>
        public Button ButtonOnTessera
        {
            set { this.btnOnTessera = value; }
            get { return this.btnOnTessera; }
        }

        public void SetApplicationId(string Text)
        {
            this.lblApplicationId.Text = Text;
        }

        #endregion

        #region ========== Designer ==========

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(usrNumTessera));
            this.imageListLetters = new System.Windows.Forms.ImageList(this.components);
            this.lblNumero = new System.Windows.Forms.Label();
            this.lblDescNumero = new System.Windows.Forms.Label();
            this.lblDescScad = new System.Windows.Forms.Label();
            this.lblScad = new System.Windows.Forms.Label();
            this.lblSaldo = new System.Windows.Forms.Label();
            this.lblDescSaldo = new System.Windows.Forms.Label();
            this.lblStato = new System.Windows.Forms.Label();
            this.btnOnTessera = new System.Windows.Forms.Button();
            this.lblApplicationId = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // imageListLetters
            // 
            this.imageListLetters.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageListLetters.ImageStream")));
            this.imageListLetters.TransparentColor = System.Drawing.Color.Transparent;
            this.imageListLetters.Images.SetKeyName(0, "0.PNG");
            this.imageListLetters.Images.SetKeyName(1, "1.PNG");
            this.imageListLetters.Images.SetKeyName(2, "2.PNG");
            this.imageListLetters.Images.SetKeyName(3, "3.png");
            this.imageListLetters.Images.SetKeyName(4, "4.PNG");
            this.imageListLetters.Images.SetKeyName(5, "5.PNG");
            this.imageListLetters.Images.SetKeyName(6, "6.PNG");
            this.imageListLetters.Images.SetKeyName(7, "7.PNG");
            this.imageListLetters.Images.SetKeyName(8, "8.PNG");
            this.imageListLetters.Images.SetKeyName(9, "9.PNG");
            this.imageListLetters.Images.SetKeyName(10, "A.PNG");
            this.imageListLetters.Images.SetKeyName(11, "B.PNG");
            this.imageListLetters.Images.SetKeyName(12, "C.PNG");
            this.imageListLetters.Images.SetKeyName(13, "D.PNG");
            this.imageListLetters.Images.SetKeyName(14, "E.PNG");
            this.imageListLetters.Images.SetKeyName(15, "F.png");
            this.imageListLetters.Images.SetKeyName(16, "G.PNG");
            this.imageListLetters.Images.SetKeyName(17, "H.PNG");
            this.imageListLetters.Images.SetKeyName(18, "I.PNG");
            this.imageListLetters.Images.SetKeyName(19, "J.PNG");
            this.imageListLetters.Images.SetKeyName(20, "K.PNG");
            this.imageListLetters.Images.SetKeyName(21, "L.PNG");
            this.imageListLetters.Images.SetKeyName(22, "M.PNG");
            this.imageListLetters.Images.SetKeyName(23, "N.PNG");
            this.imageListLetters.Images.SetKeyName(24, "O.PNG");
            this.imageListLetters.Images.SetKeyName(25, "P.PNG");
            this.imageListLetters.Images.SetKeyName(26, "Q.PNG");
            this.imageListLetters.Images.SetKeyName(27, "R.PNG");
            this.imageListLetters.Images.SetKeyName(28, "S.PNG");
            this.imageListLetters.Images.SetKeyName(29, "T.PNG");
            this.imageListLetters.Images.SetKeyName(30, "U.PNG");
            this.imageListLetters.Images.SetKeyName(31, "V.PNG");
            this.imageListLetters.Images.SetKeyName(32, "W.PNG");
            this.imageListLetters.Images.SetKeyName(33, "X.PNG");
            this.imageListLetters.Images.SetKeyName(34, "Y.PNG");
            this.imageListLetters.Images.SetKeyName(35, "Z.PNG");
            // 
            // lblNumero
            // 
            this.lblNumero.BackColor = System.Drawing.Color.Transparent;
            this.lblNumero.Font = new System.Drawing.Font("Courier New", 15.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblNumero.ForeColor = System.Drawing.Color.Navy;
            this.lblNumero.Location = new System.Drawing.Point(68, 68);
            this.lblNumero.Name = "lblNumero";
            this.lblNumero.Size = new System.Drawing.Size(176, 23);
            this.lblNumero.TabIndex = 0;
            this.lblNumero.Text = "0";
            this.lblNumero.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblDescNumero
            // 
            this.lblDescNumero.AutoSize = true;
            this.lblDescNumero.BackColor = System.Drawing.Color.Transparent;
            this.lblDescNumero.Location = new System.Drawing.Point(65, 51);
            this.lblDescNumero.Name = "lblDescNumero";
            this.lblDescNumero.Size = new System.Drawing.Size(44, 13);
            this.lblDescNumero.TabIndex = 1;
            this.lblDescNumero.Text = "Numero";
            // 
            // lblDescScad
            // 
            this.lblDescScad.AutoSize = true;
            this.lblDescScad.BackColor = System.Drawing.Color.Transparent;
            this.lblDescScad.Location = new System.Drawing.Point(25, 125);
            this.lblDescScad.Name = "lblDescScad";
            this.lblDescScad.Size = new System.Drawing.Size(53, 13);
            this.lblDescScad.TabIndex = 2;
            this.lblDescScad.Text = "Scadenza";
            // 
            // lblScad
            // 
            this.lblScad.BackColor = System.Drawing.Color.Transparent;
            this.lblScad.Font = new System.Drawing.Font("Courier New", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblScad.ForeColor = System.Drawing.Color.SteelBlue;
            this.lblScad.Location = new System.Drawing.Point(84, 120);
            this.lblScad.Name = "lblScad";
            this.lblScad.Size = new System.Drawing.Size(142, 23);
            this.lblScad.TabIndex = 3;
            this.lblScad.Text = "00-00-0000";
            this.lblScad.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblSaldo
            // 
            this.lblSaldo.BackColor = System.Drawing.Color.Transparent;
            this.lblSaldo.Font = new System.Drawing.Font("Courier New", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSaldo.ForeColor = System.Drawing.Color.SteelBlue;
            this.lblSaldo.Location = new System.Drawing.Point(84, 95);
            this.lblSaldo.Name = "lblSaldo";
            this.lblSaldo.Size = new System.Drawing.Size(142, 23);
            this.lblSaldo.TabIndex = 5;
            this.lblSaldo.Text = "0,00 €";
            this.lblSaldo.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblDescSaldo
            // 
            this.lblDescSaldo.AutoSize = true;
            this.lblDescSaldo.BackColor = System.Drawing.Color.Transparent;
            this.lblDescSaldo.Location = new System.Drawing.Point(25, 101);
            this.lblDescSaldo.Name = "lblDescSaldo";
            this.lblDescSaldo.Size = new System.Drawing.Size(33, 13);
            this.lblDescSaldo.TabIndex = 4;
            this.lblDescSaldo.Text = "Saldo";
            // 
            // lblStato
            // 
            this.lblStato.BackColor = System.Drawing.Color.Transparent;
            this.lblStato.Font = new System.Drawing.Font("Tahoma", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblStato.ForeColor = System.Drawing.Color.SeaGreen;
            this.lblStato.Location = new System.Drawing.Point(8, 13);
            this.lblStato.Name = "lblStato";
            this.lblStato.Size = new System.Drawing.Size(235, 23);
            this.lblStato.TabIndex = 6;
            this.lblStato.Text = "...";
            this.lblStato.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // btnOnTessera
            // 
            this.btnOnTessera.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnOnTessera.Location = new System.Drawing.Point(7, 94);
            this.btnOnTessera.Name = "btnOnTessera";
            this.btnOnTessera.Size = new System.Drawing.Size(51, 28);
            this.btnOnTessera.TabIndex = 7;
            this.btnOnTessera.Text = "Comando";
            this.btnOnTessera.UseVisualStyleBackColor = true;
            this.btnOnTessera.Visible = false;
            // 
            // lblApplicationId
            // 
            this.lblApplicationId.BackColor = System.Drawing.Color.Transparent;
            this.lblApplicationId.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.lblApplicationId.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblApplicationId.ForeColor = System.Drawing.Color.Navy;
            this.lblApplicationId.Location = new System.Drawing.Point(0, 138);
            this.lblApplicationId.Name = "lblApplicationId";
            this.lblApplicationId.Size = new System.Drawing.Size(250, 20);
            this.lblApplicationId.TabIndex = 8;
            // 
            // usrNumTessera
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(95)))), ((int)(((byte)(95)))), ((int)(((byte)(95)))));
            this.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("$this.BackgroundImage")));
            this.Controls.Add(this.lblApplicationId);
            this.Controls.Add(this.btnOnTessera);
            this.Controls.Add(this.lblStato);
            this.Controls.Add(this.lblSaldo);
            this.Controls.Add(this.lblDescSaldo);
            this.Controls.Add(this.lblScad);
            this.Controls.Add(this.lblDescScad);
            this.Controls.Add(this.lblDescNumero);
            this.Controls.Add(this.lblNumero);
            this.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Name = "usrNumTessera";
            this.Size = new System.Drawing.Size(250, 158);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

    }
}
