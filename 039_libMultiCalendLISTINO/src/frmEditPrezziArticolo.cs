/*
 * Shows a dialog, starting maximized, where one article's price periods are edited on a
 * multi-calendar, with its own title-bar buttons. The constructor builds the controls, wires the
 * buttons and runs InitDati. InitDati points a clsListinoLinkToCalend at the connection, puts the
 * article's description in the title, finds the article's IDTIPO_LISTINO 0 list and loads the link
 * for it. Confirm closes with OK only when the link's Save returns true; the close and exit
 * buttons close with Abort.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Text;

using System.Windows.Forms;

using Priradex.Data;

using libMultiCalend;

namespace libMultiCalendLISTINO
{
// ----------------------------------------------------------------------------
    public class frmEditPrezziArticolo : System.Windows.Forms.Form
    {
        private Priradex.Data.IConnection Connection;
        /// <summary>
        /// Supplies the calendar's data and performs the saves. InitDati sets its IDARTICOLO and
        /// IDLISTINO.
        /// </summary>
        private clsListinoLinkToCalend oLink = new clsListinoLinkToCalend();
        private long IdArticolo;
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Panel pnlTop;
        private System.Windows.Forms.Panel pnlBottom;
        private System.Windows.Forms.Panel pnlCalend;
        private System.Windows.Forms.Panel pnlRIGHT;
        private System.Windows.Forms.ListBox lstBoxVariazioni;
        private clsButtonCalend btnEXIT;
        private clsMultiCalend MultiCalend;
        private clsButtonCalend btnSAVE;
        private clsButtonCalend btnMinimize;
        private System.Windows.Forms.ImageList imageListWState;
        private clsButtonCalend btnMaximize;
        private clsButtonCalend btnClose;
        private clsButtonCalend btnTitle;
        private clsSplitterCalend splitVariazioni;
        private System.Windows.Forms.ImageList imageListButtonsForm;
        public frmEditPrezziArticolo(Priradex.Data.IConnection oConnection,long nIdArticolo)
        {
            InitializeComponent();
            // ---- iniz var glob
            Connection = oConnection;
            IdArticolo = nIdArticolo;
            btnEXIT.Click += new EventHandler(btnExit_Click);
            btnSAVE.Click += new EventHandler(BtnSAVE_Click);
            btnClose.Click += new EventHandler(BtnClose_Click);
            btnMinimize.Click += new EventHandler(BtnMinimize_Click);
            btnMaximize.Click += new EventHandler(BtnMaximize_Click);
            this.Shown += new EventHandler(FrmEditPrezziArticolo_Shown);
            InitDati();
        }
        /// <summary>
        /// Matches the maximize button's icon to the starting state: in imageListWState, index 3 is
        /// the restore image and 2 is the maximize image.
        /// </summary>
        private void FrmEditPrezziArticolo_Shown(object sender,EventArgs e)
        {
            if(this.WindowState == FormWindowState.Maximized)
            {
                btnMaximize.ImageIndex = 3;
            }
            else
            {
                btnMaximize.ImageIndex = 2;
            }
            this.TopMost = true;
        }
        /// <summary>
        /// Setting DialogResult closes a form shown with ShowDialog, so a false return keeps the
        /// dialog open. For example, without a list of type 0, IDLISTINO stays -1 and Save returns
        /// false. An exception is shown to the user and the form stays open.
        /// </summary>
        private void BtnSAVE_Click(object sender,EventArgs e)
        {
            bool RET = false;
            try
            {
                RET = oLink.Save();
            }
            catch(Exception E)
            {
                MessageBox.Show(this,E.Message);
            }
            if(RET)
            {
                this.DialogResult = DialogResult.OK;
            }
        }
        
        /// <summary>
        /// Toggles between maximized and normal, then chooses the icon from the resulting state
        /// rather than the previous one.
        /// </summary>
        private void BtnMaximize_Click(object sender,EventArgs e)
        {
            if(WindowState != FormWindowState.Maximized)
            {
                WindowState = FormWindowState.Maximized;
            }
            else
            {
                WindowState = FormWindowState.Normal;
            }
            if(WindowState == FormWindowState.Maximized)
            {
                btnMaximize.ImageIndex = 3;
            }
            else
            {
                btnMaximize.ImageIndex = 2;
            }
        }
        private void BtnMinimize_Click(object sender,EventArgs e)
        {
            this.WindowState = FormWindowState.Minimized;
        }
        private void BtnClose_Click(object sender,EventArgs e)
        {
            this.DialogResult = DialogResult.Abort;
        }
        private void btnExit_Click(object sender,EventArgs e)
        {
            this.DialogResult = DialogResult.Abort;
        }

        /// <summary>
        /// The link's Connection must be set before LoadIVA or Load run queries. DataChanged is
        /// subscribed before Load, so the list box handler is attached when loading happens. If no
        /// list of type 0 exists, Load is skipped and the link holds no rows. Any error is shown in
        /// a message box.
        /// </summary>
        private void InitDati()
        {
            oLink.Connection = Connection;
            oLink.LoadIVA();
            oLink.DataChanged += new EventHandler(Link_DataChanged);
            MultiCalend.MultiCalendItemsLink = oLink;
            try
            {
                StringBuilder S = new StringBuilder();
                clsParameters P = new clsParameters();
                S = new StringBuilder();
                S.Append("SELECT DESCRIZIONE_ESTESA FROM V_RICERCA_ARTICOLI WHERE IDARTICOLO = :pIDARTICOLO");
                P = new clsParameters();
                P.Add(":pIDARTICOLO",IdArticolo);
                IRecordSet RS = (IRecordSet) Connection.ExecuteQuery(S.ToString(),P);
                if(!RS.EOF)
                {
                    btnTitle.Text += RS.Fields("DESCRIZIONE_ESTESA").Value.ToString();
                }
                RS.Close();
                oLink.IDARTICOLO = IdArticolo;
                S = new StringBuilder();
                P = new clsParameters();
                S.Append("SELECT IDLISTINO FROM LISTINI_ARTICOLI WHERE IDARTICOLO = :pIDARTICOLO AND IDTIPO_LISTINO = :pIDTIPO_LISTINO");
                P.Add(":pIDARTICOLO",IdArticolo);
                P.Add(":pIDTIPO_LISTINO",0);
                RS = (IRecordSet) Connection.ExecuteQuery(S.ToString(),P);
                if(!RS.EOF)
                {
                    oLink.IDLISTINO = long.Parse(RS.Fields("IDLISTINO").Value.ToString());
                    oLink.Load();
                }
                RS.Close();
            }
            catch(Exception E)
            {
                MessageBox.Show(E.Message);
            }
        }
        /// <summary>
        /// Rebuilds the list box with one line per link row: "*" when IDSTATO is 1, then start and
        /// end as dd/MM, then IMPORTO. For example, state 1, 5 Mar to 12 Apr and amount 0 give "*
        /// 05/03 12/04  0.00". An open or unset end becomes six spaces, the width of " dd/MM", so
        /// columns stay aligned in Courier New. Items of any other type fail the cast and are
        /// skipped.
        /// </summary>
        private void Link_DataChanged(object sender,EventArgs e)
        {
            lstBoxVariazioni.Items.Clear();
            foreach(object O in ((iMultiCalendItemsLink)sender).GetAllDataList())
            {
                try
                {
                    clsListinoLinkToCalend.clsItemIdPrezzo I = (clsListinoLinkToCalend.clsItemIdPrezzo) O;
                    String S = I.IDSTATO == 1 ? "*" : " ";
                    S += " " + I.INIZIO_IDPREZZO.Day.ToString("00") + "/" + I.INIZIO_IDPREZZO.Month.ToString("00");
                    if(I.FINE_IDPREZZO != DateTime.MinValue && I.FINE_IDPREZZO != DateTime.MaxValue)
                    {
                        S += " " + I.FINE_IDPREZZO.Day.ToString("00") + "/" + I.FINE_IDPREZZO.Month.ToString("00");
                    }
                    else
                    {
                        S += "      ";
                    }
                    S += "  " + I.IMPORTO.ToString("#,##0.00");
                    lstBoxVariazioni.Items.Add(S);
                }
                catch(Exception E)
                {
                    
                }
            }
        }
        protected override void Dispose(bool disposing)
        {
            if(disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        /// <summary>
        /// The list box and its splitter start hidden, and the form starts maximized with no system
        /// control box, so the custom buttons in pnlTop are the only window controls.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmEditPrezziArticolo));
            this.pnlTop = new System.Windows.Forms.Panel();
            this.imageListWState = new System.Windows.Forms.ImageList(this.components);
            this.pnlBottom = new System.Windows.Forms.Panel();
            this.imageListButtonsForm = new System.Windows.Forms.ImageList(this.components);
            this.pnlCalend = new System.Windows.Forms.Panel();
            this.MultiCalend = new clsMultiCalend();
            this.pnlRIGHT = new System.Windows.Forms.Panel();
            this.lstBoxVariazioni = new System.Windows.Forms.ListBox();
            this.btnSAVE = new clsButtonCalend();
            this.btnEXIT = new clsButtonCalend();
            this.splitVariazioni = new clsSplitterCalend();
            this.btnTitle = new clsButtonCalend();
            this.btnMinimize = new clsButtonCalend();
            this.btnMaximize = new clsButtonCalend();
            this.btnClose = new clsButtonCalend();
            this.pnlTop.SuspendLayout();
            this.pnlBottom.SuspendLayout();
            this.pnlCalend.SuspendLayout();
            this.pnlRIGHT.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlTop
            // 
            this.pnlTop.BorderStyle = BorderStyle.FixedSingle;
            this.pnlTop.Controls.Add(this.btnTitle);
            this.pnlTop.Controls.Add(this.btnMinimize);
            this.pnlTop.Controls.Add(this.btnMaximize);
            this.pnlTop.Controls.Add(this.btnClose);
            this.pnlTop.Dock = DockStyle.Top;
            this.pnlTop.Location = new Point(0, 0);
            this.pnlTop.Name = "pnlTop";
            this.pnlTop.Padding = new Padding(2);
            this.pnlTop.Size = new Size(784, 38);
            this.pnlTop.TabIndex = 0;
            // 
            // imageListWState
            // 
            this.imageListWState.ImageStream = ((ImageListStreamer)(resources.GetObject("imageListWState.ImageStream")));
            this.imageListWState.TransparentColor = Color.Transparent;
            this.imageListWState.Images.SetKeyName(0, "formClose.png");
            this.imageListWState.Images.SetKeyName(1, "formIconize.png");
            this.imageListWState.Images.SetKeyName(2, "formWStateMax.png");
            this.imageListWState.Images.SetKeyName(3, "formWStateNormal.png");
            // 
            // pnlBottom
            // 
            this.pnlBottom.BorderStyle = BorderStyle.FixedSingle;
            this.pnlBottom.Controls.Add(this.btnSAVE);
            this.pnlBottom.Controls.Add(this.btnEXIT);
            this.pnlBottom.Dock = DockStyle.Bottom;
            this.pnlBottom.Location = new Point(0, 697);
            this.pnlBottom.Name = "pnlBottom";
            this.pnlBottom.Size = new Size(698, 87);
            this.pnlBottom.TabIndex = 1;
            // 
            // imageListButtonsForm
            // 
            this.imageListButtonsForm.ImageStream = ((ImageListStreamer)(resources.GetObject("imageListButtonsForm.ImageStream")));
            this.imageListButtonsForm.TransparentColor = Color.Transparent;
            this.imageListButtonsForm.Images.SetKeyName(0, "ko.png");
            this.imageListButtonsForm.Images.SetKeyName(1, "ok.png");
            // 
            // pnlCalend
            // 
            this.pnlCalend.BorderStyle = BorderStyle.FixedSingle;
            this.pnlCalend.Controls.Add(this.MultiCalend);
            this.pnlCalend.Dock = DockStyle.Fill;
            this.pnlCalend.Location = new Point(0, 38);
            this.pnlCalend.Name = "pnlCalend";
            this.pnlCalend.Size = new Size(698, 659);
            this.pnlCalend.TabIndex = 2;
            // 
            // MultiCalend
            // 
            this.MultiCalend.AlphaColorSameValue = 50;
            this.MultiCalend.AlphaColorSelecting = 80;
            this.MultiCalend.BackColor = Color.DimGray;
            this.MultiCalend.BackColorDaysW = Color.DimGray;
            this.MultiCalend.BackColorMonth = Color.DimGray;
            this.MultiCalend.BackColorSelected = Color.DodgerBlue;
            this.MultiCalend.BackColorValExist = Color.Transparent;
            this.MultiCalend.BackColorValExistDisable = Color.Transparent;
            this.MultiCalend.BackColorValExistSelected = Color.SteelBlue;
            this.MultiCalend.BackColorValSameValue = Color.SkyBlue;
            this.MultiCalend.BorderColorMonth = Color.Gold;
            this.MultiCalend.ColorSelecting = Color.Brown;
            this.MultiCalend.Dock = DockStyle.Fill;
            this.MultiCalend.Font = new Font("Calibri", 14F, FontStyle.Bold);
            this.MultiCalend.ForeColor = Color.White;
            this.MultiCalend.ForeColorDaysW = Color.White;
            this.MultiCalend.ForeColorDaysWDisable = Color.Gainsboro;
            this.MultiCalend.ForeColorDisabled = Color.LightGray;
            this.MultiCalend.ForeColorMonth = Color.White;
            this.MultiCalend.ForeColorSelected = Color.WhiteSmoke;
            this.MultiCalend.ForeColorValExist = Color.Gold;
            this.MultiCalend.ForeColorValExistDisabled = Color.DarkOrange;
            this.MultiCalend.ForeColorValExistSelected = Color.WhiteSmoke;
            this.MultiCalend.Location = new Point(0, 0);
            this.MultiCalend.Months = 1;
            this.MultiCalend.MultiCalendItemsLink = null;
            this.MultiCalend.Name = "MultiCalend";
            this.MultiCalend.Size = new Size(696, 657);
            this.MultiCalend.TabIndex = 0;
            this.MultiCalend.TopButtonsBackColor = Color.DimGray;
            this.MultiCalend.TopButtonsForeColor = Color.White;
            this.MultiCalend.TopButtonsForeColorDisable = Color.Black;
            this.MultiCalend.TopButtonsHotBackColor = Color.Gray;
            this.MultiCalend.TopButtonsHotForeColor = Color.Orange;
            this.MultiCalend.TopButtonsPressedBackColor = Color.DarkGray;
            this.MultiCalend.TopButtonsPressedForeColor = Color.Gold;
            // 
            // pnlRIGHT
            // 
            this.pnlRIGHT.Controls.Add(this.lstBoxVariazioni);
            this.pnlRIGHT.Dock = DockStyle.Right;
            this.pnlRIGHT.Location = new Point(717, 38);
            this.pnlRIGHT.Name = "pnlRIGHT";
            this.pnlRIGHT.Size = new Size(67, 746);
            this.pnlRIGHT.TabIndex = 3;
            // 
            // lstBoxVariazioni
            // 
            this.lstBoxVariazioni.BackColor = Color.DimGray;
            this.lstBoxVariazioni.Dock = DockStyle.Fill;
            this.lstBoxVariazioni.Font = new Font("Courier New", 12F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.lstBoxVariazioni.ForeColor = Color.White;
            this.lstBoxVariazioni.FormattingEnabled = true;
            this.lstBoxVariazioni.ItemHeight = 18;
            this.lstBoxVariazioni.Location = new Point(0, 0);
            this.lstBoxVariazioni.Name = "lstBoxVariazioni";
            this.lstBoxVariazioni.Size = new Size(67, 746);
            this.lstBoxVariazioni.TabIndex = 0;
            this.lstBoxVariazioni.Visible = false;
            // 
            // btnSAVE
            // 
            this.btnSAVE.BackColor = Color.DimGray;
            this.btnSAVE.BorderColorDisabled = Color.Silver;
            this.btnSAVE.BorderColorEnabled = Color.WhiteSmoke;
            this.btnSAVE.Dock = DockStyle.Right;
            this.btnSAVE.ForeColor = Color.WhiteSmoke;
            this.btnSAVE.ForeColorDisabled = Color.Red;
            this.btnSAVE.ForeColorEnabled = Color.WhiteSmoke;
            this.btnSAVE.ImageAlign = ContentAlignment.MiddleLeft;
            this.btnSAVE.ImageIndex = 1;
            this.btnSAVE.ImageList = this.imageListButtonsForm;
            this.btnSAVE.InternalMargin = 3;
            this.btnSAVE.Location = new Point(538, 0);
            this.btnSAVE.Name = "btnSAVE";
            this.btnSAVE.Size = new Size(158, 85);
            this.btnSAVE.State = ButtonState.Normal;
            this.btnSAVE.TabIndex = 1;
            this.btnSAVE.Text = "Conferma";
            this.btnSAVE.TextAlign = ContentAlignment.MiddleRight;
            this.btnSAVE.UseVisualStyleBackColor = false;
            // 
            // btnEXIT
            // 
            this.btnEXIT.BackColor = Color.DimGray;
            this.btnEXIT.BorderColorDisabled = Color.Silver;
            this.btnEXIT.BorderColorEnabled = Color.WhiteSmoke;
            this.btnEXIT.Dock = DockStyle.Left;
            this.btnEXIT.ForeColor = Color.WhiteSmoke;
            this.btnEXIT.ForeColorDisabled = Color.Red;
            this.btnEXIT.ForeColorEnabled = Color.WhiteSmoke;
            this.btnEXIT.ImageAlign = ContentAlignment.MiddleLeft;
            this.btnEXIT.ImageIndex = 0;
            this.btnEXIT.ImageList = this.imageListButtonsForm;
            this.btnEXIT.InternalMargin = 3;
            this.btnEXIT.Location = new Point(0, 0);
            this.btnEXIT.Name = "btnEXIT";
            this.btnEXIT.Size = new Size(158, 85);
            this.btnEXIT.State = ButtonState.Normal;
            this.btnEXIT.TabIndex = 0;
            this.btnEXIT.Text = "Abbandona";
            this.btnEXIT.TextAlign = ContentAlignment.MiddleRight;
            this.btnEXIT.UseVisualStyleBackColor = false;
            // 
            // splitVariazioni
            // 
            this.splitVariazioni.BackColor = Color.Black;
            this.splitVariazioni.BorderColorDisabled = Color.DarkGray;
            this.splitVariazioni.BorderColorEnabled = Color.Black;
            this.splitVariazioni.Dock = DockStyle.Right;
            this.splitVariazioni.ForeColor = Color.WhiteSmoke;
            this.splitVariazioni.ForeColorDisabled = Color.Red;
            this.splitVariazioni.ForeColorEnabled = Color.WhiteSmoke;
            this.splitVariazioni.InternalMargin = 0;
            this.splitVariazioni.Location = new Point(698, 38);
            this.splitVariazioni.Name = "splitVariazioni";
            this.splitVariazioni.Size = new Size(19, 746);
            this.splitVariazioni.State = ButtonState.Normal;
            this.splitVariazioni.TabIndex = 4;
            this.splitVariazioni.TabStop = false;
            this.splitVariazioni.Visible = false;
            // 
            // btnTitle
            // 
            this.btnTitle.BackColor = Color.DarkGray;
            this.btnTitle.BorderColorDisabled = Color.Silver;
            this.btnTitle.BorderColorEnabled = Color.Gainsboro;
            this.btnTitle.Dock = DockStyle.Top;
            this.btnTitle.ForeColor = Color.Black;
            this.btnTitle.ForeColorDisabled = Color.Gainsboro;
            this.btnTitle.ForeColorEnabled = Color.DarkSlateGray;
            this.btnTitle.ImageKey = "formIconize.png";
            this.btnTitle.InternalMargin = 0;
            this.btnTitle.Location = new Point(2, 2);
            this.btnTitle.Name = "btnTitle";
            this.btnTitle.Size = new Size(682, 32);
            this.btnTitle.State = ButtonState.Normal;
            this.btnTitle.TabIndex = 3;
            this.btnTitle.Text = "Listino Per Periodo:";
            this.btnTitle.TextAlign = ContentAlignment.MiddleLeft;
            this.btnTitle.UseVisualStyleBackColor = false;
            // 
            // btnMinimize
            // 
            this.btnMinimize.BackColor = Color.DarkGray;
            this.btnMinimize.BorderColorDisabled = Color.Silver;
            this.btnMinimize.BorderColorEnabled = Color.Gainsboro;
            this.btnMinimize.Dock = DockStyle.Right;
            this.btnMinimize.ForeColor = Color.WhiteSmoke;
            this.btnMinimize.ForeColorDisabled = Color.Red;
            this.btnMinimize.ForeColorEnabled = Color.WhiteSmoke;
            this.btnMinimize.ImageKey = "formIconize.png";
            this.btnMinimize.ImageList = this.imageListWState;
            this.btnMinimize.InternalMargin = 0;
            this.btnMinimize.Location = new Point(684, 2);
            this.btnMinimize.MaximumSize = new Size(32, 32);
            this.btnMinimize.Name = "btnMinimize";
            this.btnMinimize.Size = new Size(32, 32);
            this.btnMinimize.State = ButtonState.Normal;
            this.btnMinimize.TabIndex = 2;
            this.btnMinimize.UseVisualStyleBackColor = false;
            // 
            // btnMaximize
            // 
            this.btnMaximize.BackColor = Color.DarkGray;
            this.btnMaximize.BorderColorDisabled = Color.Silver;
            this.btnMaximize.BorderColorEnabled = Color.Gainsboro;
            this.btnMaximize.Dock = DockStyle.Right;
            this.btnMaximize.ForeColor = Color.WhiteSmoke;
            this.btnMaximize.ForeColorDisabled = Color.Red;
            this.btnMaximize.ForeColorEnabled = Color.WhiteSmoke;
            this.btnMaximize.ImageKey = "formWStateMax.png";
            this.btnMaximize.ImageList = this.imageListWState;
            this.btnMaximize.InternalMargin = 0;
            this.btnMaximize.Location = new Point(716, 2);
            this.btnMaximize.MaximumSize = new Size(32, 32);
            this.btnMaximize.Name = "btnMaximize";
            this.btnMaximize.Size = new Size(32, 32);
            this.btnMaximize.State = ButtonState.Normal;
            this.btnMaximize.TabIndex = 1;
            this.btnMaximize.UseVisualStyleBackColor = false;
            // 
            // btnClose
            // 
            this.btnClose.BackColor = Color.DarkGray;
            this.btnClose.BorderColorDisabled = Color.Silver;
            this.btnClose.BorderColorEnabled = Color.Gainsboro;
            this.btnClose.Dock = DockStyle.Right;
            this.btnClose.ForeColor = Color.WhiteSmoke;
            this.btnClose.ForeColorDisabled = Color.Red;
            this.btnClose.ForeColorEnabled = Color.WhiteSmoke;
            this.btnClose.ImageKey = "formClose.png";
            this.btnClose.ImageList = this.imageListWState;
            this.btnClose.InternalMargin = 0;
            this.btnClose.Location = new Point(748, 2);
            this.btnClose.MaximumSize = new Size(32, 32);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new Size(32, 32);
            this.btnClose.State = ButtonState.Normal;
            this.btnClose.TabIndex = 0;
            this.btnClose.UseVisualStyleBackColor = false;
            // 
            // frmEditPrezziArticolo
            // 
            this.AutoScaleMode = AutoScaleMode.None;
            this.BackColor = Color.DimGray;
            this.ClientSize = new Size(784, 784);
            this.ControlBox = false;
            this.Controls.Add(this.pnlCalend);
            this.Controls.Add(this.pnlBottom);
            this.Controls.Add(this.splitVariazioni);
            this.Controls.Add(this.pnlRIGHT);
            this.Controls.Add(this.pnlTop);
            this.DoubleBuffered = true;
            this.Font = new Font("Calibri", 12F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.ForeColor = Color.White;
            this.FormBorderStyle = FormBorderStyle.SizableToolWindow;
            this.Icon = ((Icon)(resources.GetObject("$this.Icon")));
            this.Name = "frmEditPrezziArticolo";
            this.ShowInTaskbar = false;
            this.SizeGripStyle = SizeGripStyle.Hide;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.WindowState = FormWindowState.Maximized;
            this.pnlTop.ResumeLayout(false);
            this.pnlBottom.ResumeLayout(false);
            this.pnlCalend.ResumeLayout(false);
            this.pnlRIGHT.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
// ----------------------------------------------------------------------------
}
