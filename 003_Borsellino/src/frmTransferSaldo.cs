/*
 * Guides the operator through moving a balance from an old card to a new one with a state machine
 * kept in StatoOperazione. timerTransfer (1000 ms in the designer) polls clsDriverTessera.Tessera
 * and advances the state on card insertion or removal, capturing the old and new cards. timerBlink
 * (700 ms) reads the same state to set the help text, blink the matching prompt label, enable
 * Conferma and prod the manual reader. Closing happens through DialogResult, after which the
 * caller can read OldTessera.
 */
using System;
using System.Windows.Forms;


using Borsellino.Readers;

namespace Borsellino
{
    public partial class frmTransferSaldo : frmBaseBorsellino
    {

        /// <summary>
        /// Holds one of the st* constants below; written only by timerTransfer_Tick and read by
        /// timerBlink_Tick.
        /// </summary>
        private int StatoOperazione;
        /// <summary>
        /// Source card captured on first insertion; set back to null whenever the flow restarts
        /// after the new card is removed.
        /// </summary>
        private clsTessera oOldTessera;
        private clsTessera oNewTessera;
        
        /// <summary>
        /// Transitions: 0 goes to 2 or 1 on insertion by the sign of Saldo; 1 and 4 go back to 0 on
        /// removal; 2 goes to 3 on removal; 3 goes to 4, 5 or 6 on insertion; 5 and 6 go back to 0
        /// on removal.
        /// </summary>
        private const int stAttesaOldTessera = 0;
        private const int stOldTesseraKO = 1;
        private const int stOldTesseraOK = 2;
        private const int stAttesaNewTessera = 3;
        private const int stNewTesseraStessa = 4;
        private const int stNewTesseraNO = 5;
        private const int stNewTesseraOK = 6;
       
        
        public frmTransferSaldo(frmSingolaTessera oFrmSingolaTessera)
        {
            InitializeComponent();            
            // Every transfer begins by waiting for the card that gives the balance.
            StatoOperazione = stAttesaOldTessera;
        }

        /// <summary>
        /// Read-only; it is null again if the flow was restarted by removing an accepted or
        /// rejected new card.
        /// </summary>
        public clsTessera OldTessera
        {
            get { return oOldTessera;}
        }



        /// <summary>
        /// Each branch handles one state and returns, so at most one transition happens per tick.
        /// </summary>
        private void timerTransfer_Tick(object sender, EventArgs e)
        {
            

            if (StatoOperazione == stAttesaOldTessera)
            {
                // With no card present the form keeps clearing both cards and both displays.
                if (clsDriverTessera.Tessera == null)
                {
                    oOldTessera = null;
                    oNewTessera = null;
                    lblSaldo.Text = "";
                    SetDescTessera(oOldTessera, usrNumTesseraOLD);
                    SetDescTessera(oNewTessera, usrNumTesseraNEW);
                }
                else
                {
                    oOldTessera = clsDriverTessera.Tessera;
                    SetDescTessera(oOldTessera, usrNumTesseraOLD);
                    SetDescTessera(oNewTessera, usrNumTesseraNEW);
                    // The "#" digits suppress leading zeros, so 1234.5 shows as 1,234.50 and 0.5
                    // as .50 (separators follow the current culture).
                    lblSaldo.Text = oOldTessera.Saldo.ToString("###,###,###.00") + " €";

                    // A zero balance is still accepted; only a negative one is rejected.
                    if (oOldTessera.Saldo >= 0)
                        StatoOperazione = stOldTesseraOK;
                    else
                        StatoOperazione = stOldTesseraKO;
                }

                return;
            
            }


            // A rejected card must be taken out before the flow starts over.
            if (StatoOperazione == stOldTesseraKO || StatoOperazione == stNewTesseraStessa)
            {
                if (clsDriverTessera.Tessera == null)
                    StatoOperazione = stAttesaOldTessera;

                return;
            }
              

            // The old card has to be removed before a new one can be read from the same reader.
            if (StatoOperazione == stOldTesseraOK)
            {
                if (clsDriverTessera.Tessera == null)
                    StatoOperazione = stAttesaNewTessera;

                return;
            }
            
            if (StatoOperazione == stAttesaNewTessera)
            {                
                // Stays in this state, polling, until a card is present.
                if (clsDriverTessera.Tessera != null)
                {
                    oNewTessera = clsDriverTessera.Tessera;
                    SetDescTessera(oOldTessera, usrNumTesseraOLD);
                    SetDescTessera(oNewTessera, usrNumTesseraNEW);

                    // A card counts as the same only when both IdTessera and IdTipo match; same id
                    // with a different type is treated as a new card.
                    if (oOldTessera.IdTessera == oNewTessera.IdTessera && oOldTessera.IdTipo == oNewTessera.IdTipo)                    
                        StatoOperazione = stNewTesseraStessa;
                    else
                    {
                        // Virgin and Initialized cards are accepted whatever their contents;
                        // Usable cards only if enabled and not expired; any other state is
                        // rejected.
                        if (oNewTessera.State == CardState.Virgin)
                            StatoOperazione = stNewTesseraOK;
                        else if (oNewTessera.State == CardState.Initialized)
                            StatoOperazione = stNewTesseraOK;
                        else if (oNewTessera.State == CardState.Usable)
                        {
                            if (!oNewTessera.Enabled)
                                StatoOperazione = stNewTesseraNO;
                            else if (!oNewTessera.ScadenzaValida)
                                StatoOperazione = stNewTesseraNO;
                            else
                                StatoOperazione = stNewTesseraOK;
                        }
                        else
                            StatoOperazione = stNewTesseraNO;
                    }
                }


                return;
            }

            // Removing a rejected new card resets the whole flow, dropping the old card as well.
            if (StatoOperazione == stNewTesseraNO)
            {
                if (clsDriverTessera.Tessera == null)
                {
                    oNewTessera = null;
                    oOldTessera = null;
                    SetDescTessera(oOldTessera, usrNumTesseraOLD);
                    SetDescTessera(oNewTessera, usrNumTesseraNEW);
                    StatoOperazione = stAttesaOldTessera;
                }

                return;
            }
            
            // Removing the accepted new card also restarts from scratch, so the operator must
            // reinsert the old card.
            if (StatoOperazione == stNewTesseraOK)
            {
                if (clsDriverTessera.Tessera == null)
                {
                    oNewTessera = null;
                    oOldTessera = null;
                    SetDescTessera(oOldTessera, usrNumTesseraOLD);
                    SetDescTessera(oNewTessera, usrNumTesseraNEW);
                    StatoOperazione = stAttesaOldTessera;
                }

                return;
            }
            
        }

       

        /// <summary>
        /// Setting DialogResult closes the form when it is shown modally.
        /// </summary>
        private void btnOK_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.OK;
        }

        private void btnAbort_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Abort;
        }

        /// <summary>
        /// The timer is stopped for the handler's duration, including the 500 ms sleep in the
        /// waiting-for-new-card branch, and restarted at the end.
        /// </summary>
        private void timerBlink_Tick(object sender, EventArgs e)
        {
            timerBlink.Stop();

            switch (StatoOperazione)
            {
                
                case stAttesaOldTessera:

                    btnHelp.Text = "Inserire la tessera DA cui trasferire il credito.";
                    btnHelp.ImageIndex = 1;
                    // Toggling on each 700 ms tick makes the active prompt blink while the other
                    // prompts stay hidden.
                    lblOldINS.Visible = !lblOldINS.Visible;
                    lblOldEXT.Visible = false;                    
                    lnlNewINS.Visible = false;
                    lblNewEXT.Visible = false;
                    lblNewEXT.Text = "Estrarre la tessera";

                    break;
                    
                case stOldTesseraKO:
                    btnHelp.Text = "Estrarre la tessera non valida.";
                    btnHelp.ImageIndex = 0;
                    lblOldINS.Visible = false;
                    lblOldEXT.Visible = !lblOldEXT.Visible;
                    lnlNewINS.Visible = false;
                    lblNewEXT.Visible = false;
                    lblNewEXT.Text = "Estrarre la tessera";

                    // While the invalid card is expected out, the manual reader, if any, receives
                    // SetNullTessera on every tick.
                    if (clsDriverTessera.GetCardReaderManual() != null)
                        clsDriverTessera.GetCardReaderManual().SetNullTessera();

                    break;

                case stOldTesseraOK:
                    btnHelp.Text = "Estrarre la tessera DA cui trasferire il credito.";
                    btnHelp.ImageIndex = 1;
                    lblOldINS.Visible = false;
                    lblOldEXT.Visible = !lblOldEXT.Visible;
                    lnlNewINS.Visible = false;
                    lblNewEXT.Visible = false;
                    lblNewEXT.Text = "Estrarre la tessera";

                    if (clsDriverTessera.GetCardReaderManual() != null)
                        clsDriverTessera.GetCardReaderManual().SetNullTessera();

                    break;

                case stAttesaNewTessera:
                    btnHelp.Text = "Inserire la tessera SU cui trasferire il credito.";
                    btnHelp.ImageIndex = 1;
                    lblOldINS.Visible = false;
                    lblOldEXT.Visible = false;
                    lnlNewINS.Visible = !lnlNewINS.Visible;
                    lblNewEXT.Visible = false;
                    lblNewEXT.Text = "Estrarre la tessera";

                    if (clsDriverTessera.GetCardReaderManual() != null)
                    {
                        // Each blink tick in this state asks the manual reader to read and then
                        // blocks the UI thread for 500 ms.
                        clsDriverTessera.GetCardReaderManual().ForceReadCardInfo();                        
                        System.Threading.Thread.Sleep(500);  // wait reading process      
                    }

                    break;

                case stNewTesseraStessa:
                    btnHelp.Text = "E' stata inserita la stessa tessera DA cui prelevare il saldo. Estrarla e ricominciare.";
                    btnHelp.ImageIndex = 0;
                    lblOldINS.Visible = false;
                    lblOldEXT.Visible = false;
                    lnlNewINS.Visible = false;
                    lblNewEXT.Text = "Estrarre la tessera";
                    lblNewEXT.Visible = !lblNewEXT.Visible;

                    if (clsDriverTessera.GetCardReaderManual() != null)
                        clsDriverTessera.GetCardReaderManual().SetNullTessera();

                    break;

                case stNewTesseraNO:
                    // Conferma is enabled only in stNewTesseraOK and disabled here.
                    btnOK.Enabled = false;
                    btnHelp.Text = "La tessera inserita non è più valida.";
                    btnHelp.ImageIndex = 0;
                    lblOldINS.Visible = false;
                    lblOldEXT.Visible = false;
                    lnlNewINS.Visible = false;
                    lblNewEXT.Text = "Estrarre la tessera";
                    lblNewEXT.Visible = !lblNewEXT.Visible;

                    if (clsDriverTessera.GetCardReaderManual() != null)
                        clsDriverTessera.GetCardReaderManual().SetNullTessera();

                    break;

                case stNewTesseraOK:
                    btnOK.Enabled = true;
                    
                    // These three checks cover exactly the states accepted in timerTransfer_Tick,
                    // so one of them always supplies the text.
                    if (oNewTessera.State == CardState.Virgin)                        
                        btnHelp.Text = "NON Estrarre la tessera SU cui trasferire il saldo, Confermare e procedere all'Inizializzazione della tessera. Contestualmente verrà trasferito il saldo.";
                    else if (oNewTessera.State == CardState.Initialized) 
                        btnHelp.Text = "NON Estrarre la tessera SU cui trasferire il saldo, Confermare e procedere alla Vendita della tessera. Contestualmente verrà trasferito il saldo.";
                    else if (oNewTessera.State == CardState.Usable) 
                        btnHelp.Text = "NON Estrarre la tessera SU cui trasferire il saldo, Confermare per trasferire immediatamente il saldo.";

                    btnHelp.ImageIndex = 1;
                    lblOldINS.Visible = false;
                    lblOldEXT.Visible = false;
                    lnlNewINS.Visible = false;
                    // Here the card must stay in the reader until Conferma is pressed.
                    lblNewEXT.Text = "NON Estrarre la tessera";
                    lblNewEXT.Visible = !lblNewEXT.Visible;

                    break;
                                   
            }

            timerBlink.Start();
        }



        /// <summary>
        /// Fills a card display from a card: null gives "Nessuna Tessera Inserita", Unknown and
        /// Virgin show no id, Initialized shows only the id, and Usable adds expiry as dd-MM-yyyy
        /// and balance; any other state leaves the display unchanged.
        /// </summary>
        private void SetDescTessera(clsTessera oTessera, usrNumTessera oUsr)
        {
            if (oTessera != null)
            {
                if (oTessera.State == CardState.Unknown)
                    oUsr.SetValoriTessera("", "Tessera Sconosciuta", "", 0);
                else if (oTessera.State == CardState.Virgin)
                    oUsr.SetValoriTessera("", "Tessera Nuova", "", 0);
                else if (oTessera.State == CardState.Initialized)
                    oUsr.SetValoriTessera(oTessera.IdTessera, "Tessera Inizializzata", "", 0);
                else if (oTessera.State == CardState.Usable)
                {
                    // The description comes from the two flags: valid and enabled is in use, valid
                    // and disabled is disabled, expired and enabled is expired but enabled,
                    // expired and disabled is expired and disabled.
                    if (oTessera.ScadenzaValida)
                        if (oTessera.Enabled)
                            oUsr.SetValoriTessera(oTessera.IdTessera, "Tessera in Uso", oTessera.DataScad.ToString("dd-MM-yyyy"), oTessera.Saldo);
                        else
                            oUsr.SetValoriTessera(oTessera.IdTessera, "Tessera in Uso ma Disabilitata", oTessera.DataScad.ToString("dd-MM-yyyy"), oTessera.Saldo);
                    else
                        if (oTessera.Enabled)
                            oUsr.SetValoriTessera(oTessera.IdTessera, "Tessera in Uso Scaduta ma ancora Abilitata", oTessera.DataScad.ToString("dd-MM-yyyy"), oTessera.Saldo);
                        else
                            oUsr.SetValoriTessera(oTessera.IdTessera, "Tessera Scaduta e Disabilitata", oTessera.DataScad.ToString("dd-MM-yyyy"), oTessera.Saldo);

                }
            }
            else
                oUsr.SetValoriTessera("", "Nessuna Tessera Inserita", "", 0);          
        }
    }
}
