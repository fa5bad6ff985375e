/*
 * Loads every ticket type and marks as checked those already joined to TIPOBIGL_BORSELLINO. The
 * user can then edit the four service amounts of the selected entry, and the edits are written
 * straight into the clsItemTipoBiglietto objects held by the list. The Enabled flags of the list
 * and of the numeric boxes act as guards, so handlers ignore changes the code makes itself. After
 * OK, the caller reads the checked items through TipiBiglietto.
 */
namespace Borsellino
{
	using Priradex.Data;
	using System;
	using System.Drawing;
	using System.Collections;
	using System.ComponentModel;
	using System.Windows.Forms;
	
	public class frmTipiBigliettoBorsellino : frmBaseBorsellino
	{
		
		private IConnection ConnectionCinema;
		
		private System.ComponentModel.IContainer components;
		
		private System.Windows.Forms.Panel pnlMenuTop;
		
		private System.Windows.Forms.Button btnEXIT;
		
		private System.Windows.Forms.PictureBox pictureBox1;
		
		private System.Windows.Forms.Label lblDescCinema;
		
		private System.Windows.Forms.CheckedListBox chkListTipoBigl;
		
		private System.Windows.Forms.Button btnSAV;
		
		private System.Windows.Forms.Panel pnlEditServizi;
		
		private System.Windows.Forms.Label lblServiziV;
		
		private System.Windows.Forms.Label label1;
		
		private System.Windows.Forms.NumericUpDown numServizi_I;
		
		private System.Windows.Forms.Label label3;
		
		private System.Windows.Forms.NumericUpDown numServizi_K;
		
		private System.Windows.Forms.Label label4;
		
		private System.Windows.Forms.NumericUpDown numServizi_P;
		
		private System.Windows.Forms.Label label2;
		
		private System.Windows.Forms.NumericUpDown numServizi_V;
		
		public frmTipiBigliettoBorsellino(IConnection ConnectionCinema)
		{
			this.InitializeComponent();
			this.ConnectionCinema = ConnectionCinema;
			this.InitForm();
		}
		
		/// <summary>
		/// Builds a new list on every read. Keys are id strings, so they sort as text ("10" before
		/// "2"), and a repeated id makes SortedList.Add throw.
		/// </summary>
		public SortedList TipiBiglietto
		{
			get
			{
				SortedList FuncReturnValue = new SortedList();
				foreach (clsItemTipoBiglietto Item in this.chkListTipoBigl.CheckedItems)
				{
					FuncReturnValue.Add(Item.IdTipoBigl.ToString(), Item);
				}
				return FuncReturnValue;
			}
		}
		
		/// <summary>
		/// The list stays disabled while items are added and checked, so SelectedValueChanged
		/// ignores those events. The handlers are attached here rather than in InitializeComponent.
		/// </summary>
		private void InitForm()
		{
			string sqlCmd = "";
			Priradex.Data.IRecordSet rd = null;
			this.chkListTipoBigl.Enabled = false;
			this.chkListTipoBigl.ItemCheck += new System.Windows.Forms.ItemCheckEventHandler(this.chkListTipoBigl_ItemCheck);
			this.chkListTipoBigl.SelectedValueChanged += new System.EventHandler(this.chkListTipoBigl_SelectedValueChanged);
			this.numServizi_V.ValueChanged += new System.EventHandler(this.numServizi_ValueChanged);
			this.numServizi_P.ValueChanged += new System.EventHandler(this.numServizi_ValueChanged);
			this.numServizi_K.ValueChanged += new System.EventHandler(this.numServizi_ValueChanged);
			this.numServizi_I.ValueChanged += new System.EventHandler(this.numServizi_ValueChanged);
			this.chkListTipoBigl.Items.Clear();
			// Header errors are swallowed and the label keeps its designer text.
			try
			{
				sqlCmd = "select RAG_SOC from DATIFISSI";
				rd = (IRecordSet) this.ConnectionCinema.ExecuteQuery(sqlCmd);
				if (!rd.EOF)
				{
					this.lblDescCinema.Text = rd.Fields("rag_soc").Value.ToString();
				}
				rd.Close();
				sqlCmd = "select * from B_IDMIO_NEGOZIO";
				rd = (IRecordSet) this.ConnectionCinema.ExecuteQuery(sqlCmd);
				if (!rd.EOF)
				{
					this.lblDescCinema.Text += "  Negozio: " + rd.Fields("idnegozio").Value.ToString();
				}
				rd.Close();
			}
			catch
			{
			}
			try
			{
				// The (+) outer join keeps every ticket type. NVL turns a missing join row into 0,
				// so an unlinked type arrives with IDSELEZIONATO 0 and all services 0.
				sqlCmd = "select NVL(BT.IDTIPOBIGL,0) AS IDSELEZIONATO, TB.IDTIPOBIGL, TB.DESCR, BT.IDTIPOBIGL, NVL(BT.SERVIZI_V,0) AS SERVIZI_V, NVL(BT.SERVIZI_P,0) AS SERVIZI_P, NVL(BT.SERVIZI_K,0) AS SERVIZI_K, NVL(BT.SERVIZI_I,0) AS SERVIZI_I " + "from TIPO_BIGLIETTO TB, TIPOBIGL_BORSELLINO BT where TB.IDTIPOBIGL = BT.IDTIPOBIGL(+) " + "order by TB.TASTO";
				rd = (IRecordSet) this.ConnectionCinema.ExecuteQuery(sqlCmd);
				while (!rd.EOF)
				{
					this.chkListTipoBigl.Items.Add(new clsItemTipoBiglietto(int.Parse(rd.Fields("idtipobigl").Value.ToString()), rd.Fields("descr").Value.ToString(), decimal.Parse(rd.Fields("servizi_v").Value.ToString()), decimal.Parse(rd.Fields("servizi_p").Value.ToString()), decimal.Parse(rd.Fields("servizi_k").Value.ToString()), decimal.Parse(rd.Fields("servizi_i").Value.ToString())));
					if (int.Parse(rd.Fields("idselezionato").Value.ToString()) > 0)
					{
						// The item just added is the last one, at index Count - 1.
						this.chkListTipoBigl.SetItemChecked(this.chkListTipoBigl.Items.Count - 1, true);
					}
					rd.MoveNext();
				}
				rd.Close();
			}
			catch (Exception ex)
			{
				// Save is blocked after a load error. Items added before the failure stay in the
				// list.
				this.btnSAV.Enabled = false;
				MessageBox.Show(ex.Message, this.Text, MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
			this.chkListTipoBigl.Enabled = true;
		}

		/// <summary>
		/// Copies all four boxes into the first selected item, not just the box that changed.
		/// Disabled boxes mean SetEditServizi is filling them, so the change is ignored.
		/// </summary>
		private void numServizi_ValueChanged(object sender, System.EventArgs e)
		{
			if (((NumericUpDown) sender).Enabled)
			{
				foreach (clsItemTipoBiglietto Item in this.chkListTipoBigl.SelectedItems)
				{
					this.SetValServiziOnItem(Item);
					break;
				}
			}
		}


		private void chkListTipoBigl_SelectedValueChanged(object sender, System.EventArgs e)
		{
			if (this.chkListTipoBigl.Enabled)
			{
				foreach (clsItemTipoBiglietto Item in this.chkListTipoBigl.SelectedItems)
				{
					this.SetEditServizi(Item);
					break;
				}
			}
		}

		private void chkListTipoBigl_ItemCheck(object sender, System.Windows.Forms.ItemCheckEventArgs e)
		{
		}
		
		private void SetEditServizi(clsItemTipoBiglietto Item)
		{
			this.numServizi_V.Enabled = false;
			this.numServizi_P.Enabled = false;
			this.numServizi_K.Enabled = false;
			this.numServizi_I.Enabled = false;
			this.numServizi_V.Value = Item.ServiziV;
			this.numServizi_P.Value = Item.ServiziP;
			this.numServizi_K.Value = Item.ServiziK;
			this.numServizi_I.Value = Item.ServiziI;
			this.numServizi_V.Enabled = true;
			this.numServizi_P.Enabled = true;
			this.numServizi_K.Enabled = true;
			this.numServizi_I.Enabled = true;

        }
		
		private void SetValServiziOnItem(clsItemTipoBiglietto Item)
		{
			Item.ServiziV = this.numServizi_V.Value;
			Item.ServiziP = this.numServizi_P.Value;
			Item.ServiziK = this.numServizi_K.Value;
			Item.ServiziI = this.numServizi_I.Value;
        }
		
		/// <summary>
		/// Setting DialogResult closes a modal form. Nothing is written to the database here.
		/// </summary>
		private void btnEXIT_Click(object sender, System.EventArgs e)
		{
			this.DialogResult = System.Windows.Forms.DialogResult.Abort;
		}
		
		private void btnSAV_Click(object sender, System.EventArgs e)
		{
			this.DialogResult = System.Windows.Forms.DialogResult.OK;
		}
		protected override void Dispose(bool disposing)
		{
			if (disposing && (this.components != null))
			{
				this.components.Dispose();
			}
			base.Dispose(disposing);
		}
		
		/// <summary>
		/// Controls added last are docked first, so the top and bottom panels take their space
		/// before the list fills the rest.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmTipiBigliettoBorsellino));
			this.pnlMenuTop = new System.Windows.Forms.Panel();
			this.btnSAV = new System.Windows.Forms.Button();
			this.btnEXIT = new System.Windows.Forms.Button();
			this.pictureBox1 = new System.Windows.Forms.PictureBox();
			this.lblDescCinema = new System.Windows.Forms.Label();
			this.chkListTipoBigl = new System.Windows.Forms.CheckedListBox();
			this.pnlEditServizi = new System.Windows.Forms.Panel();
			this.numServizi_I = new System.Windows.Forms.NumericUpDown();
			this.label3 = new System.Windows.Forms.Label();
			this.numServizi_K = new System.Windows.Forms.NumericUpDown();
			this.label4 = new System.Windows.Forms.Label();
			this.numServizi_P = new System.Windows.Forms.NumericUpDown();
			this.label2 = new System.Windows.Forms.Label();
			this.numServizi_V = new System.Windows.Forms.NumericUpDown();
			this.lblServiziV = new System.Windows.Forms.Label();
			this.label1 = new System.Windows.Forms.Label();
			this.pnlMenuTop.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
			this.pnlEditServizi.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.numServizi_I)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numServizi_K)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numServizi_P)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numServizi_V)).BeginInit();
			this.SuspendLayout();
			//
			//pnlMenuTop
			//
			this.pnlMenuTop.Controls.Add(this.btnSAV);
			this.pnlMenuTop.Controls.Add(this.btnEXIT);
			this.pnlMenuTop.Controls.Add(this.pictureBox1);
			this.pnlMenuTop.Controls.Add(this.lblDescCinema);
			this.pnlMenuTop.Dock = System.Windows.Forms.DockStyle.Top;
			this.pnlMenuTop.Location = new System.Drawing.Point(0, 0);
			this.pnlMenuTop.Name = "pnlMenuTop";
			this.pnlMenuTop.Padding = new System.Windows.Forms.Padding(2);
			this.pnlMenuTop.Size = new System.Drawing.Size(396, 109);
			this.pnlMenuTop.TabIndex = 4;
			//
			//btnSAV
			//
			this.btnSAV.Dock = System.Windows.Forms.DockStyle.Fill;
			this.btnSAV.Image = ((System.Drawing.Image) (resources.GetObject("btnSAV.Image")));
			this.btnSAV.ImageAlign = System.Drawing.ContentAlignment.TopCenter;
			this.btnSAV.Location = new System.Drawing.Point(247, 2);
			this.btnSAV.Name = "btnSAV";
			this.btnSAV.Size = new System.Drawing.Size(147, 84);
			this.btnSAV.TabIndex = 6;
			this.btnSAV.Text = "Conferma";
			this.btnSAV.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
			this.btnSAV.UseVisualStyleBackColor = true;
			this.btnSAV.Click += new System.EventHandler(this.btnSAV_Click);
			//
			//btnEXIT
			//
			this.btnEXIT.Dock = System.Windows.Forms.DockStyle.Left;
			this.btnEXIT.Image = ((System.Drawing.Image) (resources.GetObject("btnEXIT.Image")));
			this.btnEXIT.ImageAlign = System.Drawing.ContentAlignment.TopCenter;
			this.btnEXIT.Location = new System.Drawing.Point(100, 2);
			this.btnEXIT.Name = "btnEXIT";
			this.btnEXIT.Size = new System.Drawing.Size(147, 84);
			this.btnEXIT.TabIndex = 3;
			this.btnEXIT.Text = "Chiudi";
			this.btnEXIT.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
			this.btnEXIT.UseVisualStyleBackColor = true;
			this.btnEXIT.Click += new System.EventHandler(this.btnEXIT_Click);
			//
			//pictureBox1
			//
			this.pictureBox1.BackgroundImage = ((System.Drawing.Image) (resources.GetObject("pictureBox1.BackgroundImage")));
			this.pictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom;
			this.pictureBox1.Dock = System.Windows.Forms.DockStyle.Left;
			this.pictureBox1.Location = new System.Drawing.Point(2, 2);
			this.pictureBox1.Name = "pictureBox1";
			this.pictureBox1.Size = new System.Drawing.Size(98, 84);
			this.pictureBox1.TabIndex = 4;
			this.pictureBox1.TabStop = false;
			//
			//lblDescCinema
			//
			this.lblDescCinema.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.lblDescCinema.Location = new System.Drawing.Point(2, 86);
			this.lblDescCinema.Name = "lblDescCinema";
			this.lblDescCinema.Size = new System.Drawing.Size(392, 21);
			this.lblDescCinema.TabIndex = 5;
			this.lblDescCinema.Text = "...";
			this.lblDescCinema.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			//
			//chkListTipoBigl
			//
			this.chkListTipoBigl.Dock = System.Windows.Forms.DockStyle.Fill;
			this.chkListTipoBigl.FormattingEnabled = true;
			this.chkListTipoBigl.Location = new System.Drawing.Point(0, 109);
			this.chkListTipoBigl.Name = "chkListTipoBigl";
			this.chkListTipoBigl.Size = new System.Drawing.Size(396, 238);
			this.chkListTipoBigl.TabIndex = 5;
			//
			//pnlEditServizi
			//
			this.pnlEditServizi.Controls.Add(this.numServizi_I);
			this.pnlEditServizi.Controls.Add(this.label3);
			this.pnlEditServizi.Controls.Add(this.numServizi_K);
			this.pnlEditServizi.Controls.Add(this.label4);
			this.pnlEditServizi.Controls.Add(this.numServizi_P);
			this.pnlEditServizi.Controls.Add(this.label2);
			this.pnlEditServizi.Controls.Add(this.numServizi_V);
			this.pnlEditServizi.Controls.Add(this.lblServiziV);
			this.pnlEditServizi.Controls.Add(this.label1);
			this.pnlEditServizi.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.pnlEditServizi.Location = new System.Drawing.Point(0, 352);
			this.pnlEditServizi.Name = "pnlEditServizi";
			this.pnlEditServizi.Size = new System.Drawing.Size(396, 90);
			this.pnlEditServizi.TabIndex = 8;
			//
			//numServizi_I
			//
			this.numServizi_I.DecimalPlaces = 2;
			this.numServizi_I.Location = new System.Drawing.Point(297, 60);
			this.numServizi_I.Name = "numServizi_I";
			this.numServizi_I.Size = new System.Drawing.Size(87, 23);
			this.numServizi_I.TabIndex = 8;
			this.numServizi_I.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			//
			//label3
			//
			this.label3.Font = new System.Drawing.Font("Tahoma", 8.25f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
			this.label3.Location = new System.Drawing.Point(179, 62);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(112, 23);
			this.label3.TabIndex = 7;
			this.label3.Text = "Prevendita Web";
			this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			//
			//numServizi_K
			//
			this.numServizi_K.DecimalPlaces = 2;
			this.numServizi_K.Location = new System.Drawing.Point(86, 60);
			this.numServizi_K.Name = "numServizi_K";
			this.numServizi_K.Size = new System.Drawing.Size(87, 23);
			this.numServizi_K.TabIndex = 6;
			this.numServizi_K.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			//
			//label4
			//
			this.label4.Font = new System.Drawing.Font("Tahoma", 8.25f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
			this.label4.Location = new System.Drawing.Point(3, 62);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(77, 23);
			this.label4.TabIndex = 5;
			this.label4.Text = "Prevendita";
			this.label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			//
			//numServizi_P
			//
			this.numServizi_P.DecimalPlaces = 2;
			this.numServizi_P.Location = new System.Drawing.Point(297, 31);
			this.numServizi_P.Name = "numServizi_P";
			this.numServizi_P.Size = new System.Drawing.Size(87, 23);
			this.numServizi_P.TabIndex = 4;
			this.numServizi_P.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			//
			//label2
			//
			this.label2.Font = new System.Drawing.Font("Tahoma", 8.25f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
			this.label2.Location = new System.Drawing.Point(197, 33);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(94, 23);
			this.label2.TabIndex = 3;
			this.label2.Text = "Prenotazione";
			this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			//
			//numServizi_V
			//
			this.numServizi_V.DecimalPlaces = 2;
			this.numServizi_V.Location = new System.Drawing.Point(86, 31);
			this.numServizi_V.Name = "numServizi_V";
			this.numServizi_V.Size = new System.Drawing.Size(87, 23);
			this.numServizi_V.TabIndex = 2;
			this.numServizi_V.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			//
			//lblServiziV
			//
			this.lblServiziV.Font = new System.Drawing.Font("Tahoma", 8.25f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
			this.lblServiziV.Location = new System.Drawing.Point(12, 31);
			this.lblServiziV.Name = "lblServiziV";
			this.lblServiziV.Size = new System.Drawing.Size(68, 23);
			this.lblServiziV.TabIndex = 1;
			this.lblServiziV.Text = "Vendita";
			this.lblServiziV.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			//
			//label1
			//
			this.label1.Dock = System.Windows.Forms.DockStyle.Top;
			this.label1.Font = new System.Drawing.Font("Tahoma", 8.25f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
			this.label1.Location = new System.Drawing.Point(0, 0);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(396, 17);
			this.label1.TabIndex = 0;
			this.label1.Text = "Servizi per tipo Vendita";
			this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			//
			//frmTipiBigliettoBorsellino
			//
			this.ClientSize = new System.Drawing.Size(396, 442);
			this.ControlBox = false;
			this.Controls.Add(this.chkListTipoBigl);
			this.Controls.Add(this.pnlEditServizi);
			this.Controls.Add(this.pnlMenuTop);
			this.Name = "frmTipiBigliettoBorsellino";
			this.ShowInTaskbar = false;
			this.Text = "Tipi biglietto pagabili con Borsellino";
			this.pnlMenuTop.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
			this.pnlEditServizi.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.numServizi_I)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numServizi_K)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numServizi_P)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numServizi_V)).EndInit();
			this.ResumeLayout(false);
		}
	}
}
