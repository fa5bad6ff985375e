/*
 * Menu dialog where the Import, Modelli and Export buttons each store a code in Opzione and end
 * the dialog with OK, while Exit ends it with Abort.
 */
using System;
using System.Windows.Forms;

namespace ImportazioneGenerica
{
	public partial class frmImportazioneMENU : frmImportazioneBaseForm
	{
		/// <summary>
		/// Stays empty unless one of the three option buttons was clicked.
		/// </summary>
		public string Opzione = "";

		public frmImportazioneMENU()
		{
			InitializeComponent();

			btnExit.Click += BtnExit_Click;
			btnModelli.Click += BtnModelli_Click;
			btnImport.Click += BtnImport_Click;
			btnExport.Click += BtnExport_Click;
		}

		private void BtnExport_Click(object sender, EventArgs e)
		{
			Opzione = "EXPORT";
			// On a form shown with ShowDialog, setting DialogResult closes it and ShowDialog
			// returns this value.
			DialogResult = DialogResult.OK;
		}

		private void BtnImport_Click(object sender, EventArgs e)
		{
			Opzione = "IMPORT";
			DialogResult = DialogResult.OK;
		}

		private void BtnModelli_Click(object sender, EventArgs e)
		{
			Opzione = "MODEL";
			DialogResult = DialogResult.OK;
		}

		private void BtnExit_Click(object sender, EventArgs e)
		{
			Close();
			DialogResult = DialogResult.Abort;
		}
	}
}
