using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using System.Xml.Serialization;
using Priradex.Data;
using ClassiArticolo.ClassiArticoli;

namespace libTicketoEvolution
{
	/// <summary>
	/// A Ticketo card read on the till: the promotion chosen on it and the receipt rows it added.
	/// </summary>
	public class EvoRequestTicketo
	{
		public string CardCode = "";
		public clsEvoTicketoInfo TicketoInfo;
		public List<clsRigaDocumento> RigheDocumento = new List<clsRigaDocumento>();
	}

	/// <summary>
	/// The keyboard on which the cashier picks the articles a Ticketo card gives, one button per
	/// article of each right's options; one instance is kept and reused until Reset.
	/// </summary>
	public class clsEvoTicketoTastiera : Form
	{
		private static clsEvoTicketoTastiera oCurrent;
		private readonly FlowLayoutPanel pnlArticoli = new FlowLayoutPanel { Dock = DockStyle.Fill, AutoScroll = true };
		private clsEvoTicketoInfo oInfo;

		public clsEvoTicketoTastiera()
		{
			Text = "Ticketo";
			StartPosition = FormStartPosition.CenterScreen;
			FlowLayoutPanel pnlBottom = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 60, FlowDirection = FlowDirection.RightToLeft };
			Button btnOk = new Button { Text = "OK", Size = new Size(120, 50), DialogResult = DialogResult.OK };
			Button btnAnnulla = new Button { Text = "Annulla", Size = new Size(120, 50), DialogResult = DialogResult.Cancel };
			pnlBottom.Controls.Add(btnOk);
			pnlBottom.Controls.Add(btnAnnulla);
			Controls.Add(pnlArticoli);
			Controls.Add(pnlBottom);
			AcceptButton = btnOk;
			CancelButton = btnAnnulla;
		}

		/// <summary>Forgets the keyboard kept for the till (a new till starts with a new one).</summary>
		public static void Reset()
		{
			if (oCurrent != null && !oCurrent.IsDisposed) oCurrent.Dispose();
			oCurrent = null;
		}

		/// <summary>Shows the articles of the promotion; each button selects or deselects one unit.</summary>
		public static DialogResult Select(clsEvoTicketoInfo Info, Size SizeForm)
		{
			if (oCurrent == null || oCurrent.IsDisposed) oCurrent = new clsEvoTicketoTastiera();
			oCurrent.oInfo = Info;
			if (!SizeForm.IsEmpty) oCurrent.Size = SizeForm;
			oCurrent.pnlArticoli.Controls.Clear();
			foreach (clsEvoRightInfo oRight in Info.EvoRightInfo)
			{
				foreach (clsEvoTicketoArticolo oArt in oRight.ListaArticoli)
				{
					clsEvoTicketoArticolo oItem = oArt;
					Button btn = new Button { Size = new Size(180, 80), Tag = oItem };
					btn.Click += (s, e) => { oItem.QuantitySelected = oItem.QuantitySelected > 0 ? 0 : 1; oCurrent.Paint(btn, oRight); };
					oCurrent.Paint(btn, oRight);
					oCurrent.pnlArticoli.Controls.Add(btn);
				}
			}
			return oCurrent.ShowDialog();
		}

		private void Paint(Button btn, clsEvoRightInfo oRight)
		{
			clsEvoTicketoArticolo oArt = (clsEvoTicketoArticolo)btn.Tag;
			btn.Text = oRight.Description + "\n" + oArt.Descrizione + "\n" + oArt.Prezzo.ToString("0.00") + (oArt.QuantitySelected > 0 ? "  [X]" : "");
			btn.BackColor = oArt.QuantitySelected > 0 ? Color.LightGreen : SystemColors.Control;
		}
	}

	/// <summary>
	/// Card provider of the card types whose ChiaveDll is TICKETO: asks the Ticketo service for the
	/// card's promotion, lets the cashier pick its articles and hands them to the till through
	/// CardProviderEvent ("CHECK", "TICKETO", card, document, request, price id, list id, warehouse id).
	/// </summary>
	public class clsEvoTicketoCardProvider : ITipoCardProvider
	{
		public static Size SizeFormBoxBar;
		private Exception oErr;
		public event ITipoCardProvider.CardProviderEventEventHandler CardProviderEvent;

		public string ChiaveDll() { return "TICKETO"; }

		public bool Init(IConnection Connection) { return true; }

		public bool Check(IConnection Connection, clsCard Card, clsDocumento Documento)
		{
			oErr = null;
			try
			{
				string cXml = new TicketoService.clsTicketoService().GetPromotion(Card.CardCode);
				if (cXml == null)
				{
					oErr = new Exception("Ticketo non valido");
					return false;
				}
				EvoPromotion oPromo = (EvoPromotion)new XmlSerializer(typeof(EvoPromotion)).Deserialize(new StringReader(cXml));
				EvoRequestTicketo oRequest = new EvoRequestTicketo { CardCode = Card.CardCode };
				oRequest.TicketoInfo = new clsEvoTicketoInfo(oPromo, Connection, Documento.IdTipoListinoDefault);
				if (clsEvoTicketoTastiera.Select(oRequest.TicketoInfo, SizeFormBoxBar) != DialogResult.OK || oRequest.TicketoInfo.QuantitySelected == 0)
					return false;
				bool lResult = true;
				object[] Params = new object[] { "CHECK", "TICKETO", Card, Documento, oRequest, 0L, Documento.IdTipoListinoDefault, 0L };
				if (CardProviderEvent != null) CardProviderEvent(ref Params, ref lResult);
				return lResult;
			}
			catch (Exception ex)
			{
				oErr = ex;
				return false;
			}
		}

		public bool ReadImplemented() { return false; }

		public clsCard Read(IConnection Connection, clsDocumento Documento, clsTipoCard TipoCard) { return null; }

		/// <summary>The card is spent once the document is stored.</summary>
		public bool ConfirmTransaction(IConnection Connection, clsCard Card, clsDocumento Documento)
		{
			return new TicketoService.clsTicketoService().ConfirmUse(Card.CardCode, Documento.IdDoc.ToString());
		}

		public bool ConfirmPrint(IConnection Connection, clsCard Card, clsDocumento Documento) { return true; }

		public Exception ErrorException() { return oErr; }
	}
}
