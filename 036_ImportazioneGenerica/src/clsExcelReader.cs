using System;
using System.Collections.Generic;
using Microsoft.Office.Interop.Excel;
using System.Data;
using System.Runtime.InteropServices;
using System.Diagnostics;
using System.IO;

namespace ImportazioneGenerica
{
  /// <summary>
  /// Lettura del file Excel
  /// </summary>
  public class clsExcelReader
  {

    /// <summary>
    ///  Delegato per l'evento di stato.
    /// </summary>
    /// <param name="Message">Messaggio di stato</param>
    /// <param name="Max">Valore Massimo</param>
    /// <param name="Counter">Valore corrente</param>
    public delegate void ReaderInProgress(string Message, long Max, long Counter);

    /// <summary>
    /// Evento da cui viene restituito lo stato corrente nella lettura.
    /// </summary>
    public event ReaderInProgress InProgress;

    /// <summary>
    /// Numero di colonne di lavoro frammentate per l'importazione.
    /// </summary>
    public const long WorkColumnCount = 7;

    private Microsoft.Office.Interop.Excel.Application xl;
    private Microsoft.Office.Interop.Excel._Workbook wb;
    private Microsoft.Office.Interop.Excel._Worksheet sheet;
    private clsModello Modello;

    /// <summary>
    /// Matrice di valori.
    /// </summary>
    public List<List<clsItemModello>> Data;

    /// <summary>
    /// Contiene la matrice di valori.
    /// </summary>
    public DataTable Table;

    /// <summary>
    /// Nome del file da leggere.
    /// </summary>
    public string FileName = "";

    /// <summary>
    /// Costruttore.
    /// </summary>
    /// <param name="FileName">Nome del file da leggere</param>
    /// <param name="oModello">Struttura con cui vengono definite le relazioni tra i campi Excel e i campi del datatable di riferimento</param>
    /// <param name="o_refTable">Struttura nella quale inserire i dati</param>
    public clsExcelReader(string FileName, clsModello oModello, object o_refTable)
    {
      // A non-null argument that is not a DataTable makes the cast throw, and the exception is
      // rethrown to the caller, so no reader is built.
      DataTable refTable = null;
      if (o_refTable != null)
      {
        try
        {
          refTable = (DataTable)o_refTable;
        }
        catch (Exception ex)
        {
          throw;
        }
      }
      // Any failure while building the columns is swallowed here, which can leave Table null or
      // only partly built.
      try
      {
        this.FileName = FileName;
        this.Modello = oModello;
        if (refTable == null)
        {
          //creo la struttura iniziale
          Table = new DataTable();
          clsDataColumn Column = null;
          //Aggiungo alcune colonne di servizio
          Column = new clsDataColumn("_CELLS_COLORS_");
          Column.Item = new clsItemModello();
          Column.Item.Chiave = false;
          Column.Item.Proprieta = false;
          Column.Item.CodiceInformazione = "_CELLS_COLORS_";
          Column.Item.Colonna = -1;
          Column.Item.NomeInformazione = "_CELLS_COLORS_";
          Column.Item.Proprieta = false;
          Column.Visible = false;
          Table.Columns.Add(Column);
          Column = new clsDataColumn("_NUMBER_ROW_");
          Column.Item = new clsItemModello();
          Column.Item.Chiave = false;
          Column.Item.Proprieta = false;
          Column.Item.CodiceInformazione = "_NUMBER_ROW_";
          Column.Item.Colonna = -1;
          Column.Item.NomeInformazione = "Riga";
          Column.Item.Proprieta = false;
          Column.Visible = true;
          Table.Columns.Add(Column);
          Column = new clsDataColumn("_STATUS_ROW_ERROR_");
          Column.Item = new clsItemModello();
          Column.Item.Chiave = false;
          Column.Item.Proprieta = false;
          Column.Item.CodiceInformazione = "_STATUS_ROW_ERROR_";
          Column.Item.Colonna = -1;
          Column.Item.NomeInformazione = "";
          Column.Item.Proprieta = false;
          Column.Visible = false;
          Table.Columns.Add(Column);
          Column = new clsDataColumn("_STATUS_ROW_DUPL_");
          Column.Item = new clsItemModello();
          Column.Item.Chiave = false;
          Column.Item.Proprieta = false;
          Column.Item.CodiceInformazione = "_STATUS_ROW_DUPL_";
          Column.Item.Colonna = -1;
          Column.Item.NomeInformazione = "";
          Column.Item.Proprieta = false;
          Column.Visible = false;
          Table.Columns.Add(Column);
          Column = new clsDataColumn("_STATUS_ROW_");
          Column.Item = new clsItemModello();
          Column.Item.Chiave = false;
          Column.Item.Proprieta = false;
          Column.Item.CodiceInformazione = "_STATUS_ROW_";
          Column.Item.Colonna = -1;
          Column.Item.NomeInformazione = "";
          Column.Item.Proprieta = false;
          Column.Visible = false;
          Table.Columns.Add(Column);
          Column = new clsDataColumn("_STATUS_ROW_NEW_");
          Column.Item = new clsItemModello();
          Column.Item.Chiave = false;
          Column.Item.Proprieta = false;
          Column.Item.CodiceInformazione = "_STATUS_ROW_NEW_";
          Column.Item.Colonna = -1;
          Column.Item.NomeInformazione = "";
          Column.Item.Proprieta = false;
          Column.Visible = false;
          Table.Columns.Add(Column);
          Column = new clsDataColumn("_STATUS_ROW_UPD_");
          Column.Item = new clsItemModello();
          Column.Item.Chiave = false;
          Column.Item.Proprieta = false;
          Column.Item.CodiceInformazione = "_STATUS_ROW_UPD_";
          Column.Item.Colonna = -1;
          Column.Item.NomeInformazione = "";
          Column.Item.Proprieta = false;
          Column.Visible = false;
          Table.Columns.Add(Column);
          Column = new clsDataColumn("_STATUS_CHECK_");
          Column.Item = new clsItemModello();
          Column.Item.Chiave = false;
          Column.Item.Proprieta = false;
          Column.Item.CodiceInformazione = "_STATUS_CHECK_";
          Column.Item.Colonna = -1;
          Column.Item.NomeInformazione = "Controlli";
          Column.Item.Proprieta = false;
          Column.Visible = true;
          Table.Columns.Add(Column);
          //Aggiungo le colonne del modello
          foreach (clsItemModello Item in Modello.Items)
          {
            // Only items with Colonna > 0 get a column, so Visible below is always true for the
            // columns added here.
            if (Item.Colonna > 0)//accetto  solo quelle definite per l'importazione stessa
            {
              Column = new clsDataColumn(Item.CodiceInformazione);
              Column.Caption = Item.NomeInformazione;
              Column.AllowDBNull = true;
              Column.Item = Item;
              Column.Visible = Item.Colonna > 0;
              Table.Columns.Add(Column);
            }
          }
        }
        else
        {
          //aggiorno la vista delle colonne tramite il nuovo modello
          Table = refTable;
          // An existing table keeps its columns. Only columns that are still hidden and whose code
          // matches a model item have their visibility updated, and only the first match is
          // changed.
          foreach (clsItemModello Item in Modello.Items)
          {
            foreach (clsDataColumn DC in Table.Columns)
            {
              // Every column of the existing table is cast to clsDataColumn, so a plain DataColumn
              // there throws and the update is abandoned silently.
              if (!DC.Visible && DC.Item.CodiceInformazione == Item.CodiceInformazione)
              {
                DC.Visible = Item.Colonna > 0;
                break;
              }
            }
          }
        }
      }
      catch 
      {
      }
    }

  //lancia l'evento di stato
  protected virtual void RaiseInProgress(string Message)
  {
    if (InProgress != null)
      InProgress(Message, -1, -1);
  }
  //lancia l'evento di stato
  protected virtual void RaiseInProgress(string Message, long Max, long Counter)
  {
    if (InProgress != null)
      InProgress(Message, Max, Counter);
  }

  [DllImport("user32.dll")]
  public static extern IntPtr GetWindowThreadProcessId(IntPtr hWnd, out uint ProcessId);

  /// <summary>
  /// Inizializza l'oggetto Excel di Office
  /// </summary>
  /// <returns>True se inizializzato correttamente</returns>
  public bool Init()
  {
    this.RaiseInProgress("Inizializzazione...");
    try
    {
      xl = new Microsoft.Office.Interop.Excel.ApplicationClass();
      xl.Visible = false;
      this.RaiseInProgress("Inizializzazione Terminata.");
      return true;
    }
    catch (Exception Ex)
    {
      this.RaiseInProgress("Errore di inizializzazione di excel " + Ex.ToString());
      return false;
    }
  }

  /// <summary>
  /// Stato di inizializzazione
  /// </summary>
  public bool IsReady
  {
    get
    {
      return (xl != null);
    }
  }
  /// <summary>
  /// Apre il file Excel.
  /// E' necessario richiamare Init() prima di aprire il file.
  /// </summary>
  /// <param name="cFileName">Nome del file da aprire</param>
  /// <returns>True se aperto correttamente</returns>
  public bool OpenFile(string cFileName)
  {
    this.RaiseInProgress("Apertura del file...");
    bool End = false;
    try
    {
      // This opens this.FileName from the constructor, not cFileName; the argument is ignored.
      wb = xl.Workbooks.Open(this.FileName, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing);
      End = true;
      this.RaiseInProgress("Apertura terminata.");
    }
    catch (Exception Ex)
    {
      this.RaiseInProgress("Errore in apertura del file...");
      End = false;
    }
    return End;
  }
  /// <summary>
  /// Chiude il file Excel
  /// </summary>
  /// <returns>True se chiuso correttamente</returns>
  public bool CloseFile()
  {
    this.RaiseInProgress("Chiusura del file...");
    try
    {
      try
      {
        // Close errors are ignored, and wb is cleared anyway, so CloseFile always reports true.
        wb.Close(false, this.FileName, xl.Workbooks[1]);
      }
      catch (Exception ex)
      {
      }
      wb = null;
    }
    catch (Exception ex)
    {
    }
    this.RaiseInProgress("Chiusura terminata.");
    return true;
  }
  /// <summary>
  /// Dispose dell'oggetto di excel
  /// </summary>
  public void Dispose()
  {
    try
    {
      System.Diagnostics.Process OExcel = null;
      try
      {
        uint pid = 0;
        // The process id is taken from the Excel main window before Quit, so the process can still
        // be killed afterwards if Quit leaves it running.
        GetWindowThreadProcessId(new IntPtr(xl.Hwnd), out pid);
        OExcel = System.Diagnostics.Process.GetProcessById((int)pid);
      }
      catch (Exception ex)
      {
      }

      // Any exception from here on, such as xl being null because Init was never called, is
      // swallowed by the outer catch.
      xl.Workbooks.Close();
      xl.Quit();
      releaseObject(xl);

      System.Runtime.InteropServices.Marshal.ReleaseComObject(xl);

      try
      {
        if (OExcel != null)
          OExcel.Kill();
      }
      catch (Exception ex)
      {
      }

      // Collecting twice with finalizers in between lets the runtime release any COM wrappers
      // still held.
      GC.Collect();
      GC.WaitForPendingFinalizers();

    }
    catch 
    {
    }
  }
  /// <summary>
  /// Dispose di un oggetto excel.
  /// </summary>
  /// <param name="obj">Oggetto Excel</param>
  public static void releaseObject(object obj)
  {
    try
    {
      System.Runtime.InteropServices.Marshal.ReleaseComObject(obj);
      // This only clears the local parameter; the caller's reference is left as it was.
      obj = null;
    }
    catch (Exception ex)
    {
      obj = null;
    }
    finally
    {
      GC.Collect();
      GC.WaitForPendingFinalizers();
    }
  }

  /// <summary>
  /// Lettura delle info di laboro nel file Excel.
  /// In questa lettura di fatto viene riempita la struttura di lavoro per l'importazione dati.
  /// Non sono ancora stati fatti i controlli di coerenza, solo i controlli di importazione di valori numerici, stringhe, date.
  /// </summary>
  /// <returns>VEro se tuttop ok</returns>
  public bool ReadFile()
  {
    bool End = true;
    try
    {
      //la prima cosa da fare è allineare il modello con le info che stanno nelle colonne
      //caso di pagine multiple non permesso
      End = (wb.Sheets.Count == 1);
      if (!End)
      {
        System.Windows.Forms.MessageBox.Show("File non valido con più pagine.", "Errore", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
      }
    }
    catch (Exception ex)
    {
    }
    if (End)
    {
      try
      {
        string cFileNameShort = new FileInfo(this.FileName).Name;

        int i = 0;
        foreach (Worksheet sheet in wb.Sheets)
        {
          i++;
          try
          {
            this.RaiseInProgress(cFileNameShort + "\r\n" + (wb.Sheets.Count > 1 ? "(pag. " + i.ToString() + " di " + wb.Sheets.Count.ToString() + ") " : "") + "calcolo righe...", 0, 0);

            int MinRow = 2;
            // This starts as the total number of rows in the sheet, and is used as is when the
            // model has no ARTICOLO_DESCR column.
            int MaxRow = sheet.Rows.EntireRow.Count;

            //3.1.2013 - calcolo righe massimo - effettivo
            int Col_Descr = 0;
            foreach (clsItemModello Item in Modello.Items)
            {
              if (Item.CodiceInformazione == "ARTICOLO_DESCR")
              {
                Col_Descr = (int)Item.Colonna;
                break;
              }
            }
            // With a description column the end of the data is narrowed in three passes: a forward
            // stride of 100 to the first empty description, a backward stride of 50 to the last
            // filled one, then a forward scan of single rows. For example, with data on rows 2 to
            // 250 the first pass stops at 302, the second at 252 then 202, and the third finds 251
            // empty.
            if (Col_Descr > 0)
            {
              //calcolo a spanne il max row
              int ColDescr = Col_Descr;
              for (int RowI = MinRow; RowI <= MaxRow; RowI = RowI + 100)
              {
                if (sheet.Cells[RowI, ColDescr].Value2 == null || sheet.Cells[RowI, ColDescr].Value2.ToString() == "")
                {
                  MaxRow = RowI;
                  break;
                }
              }
              for (int RowI = MaxRow; RowI > MinRow; RowI = RowI - 50)
              {
                if (sheet.Cells[RowI, ColDescr].Value2 != null && sheet.Cells[RowI, ColDescr].Value2.ToString() != "")
                {
                  MinRow = RowI;
                  break;
                }
              }
              //calcolo max esatto
              for (int RowI = MinRow; RowI <= MaxRow; RowI++)
              {
                if (sheet.Cells[RowI, ColDescr].Value2 == null || sheet.Cells[RowI, ColDescr].Value2.ToString() == "")
                {
                  MaxRow = RowI;
                  break;
                }
              }
            }
            else
            {
              //senò vado alla fine
              MaxRow = sheet.Rows.EntireRow.Count;
            }


            //calcolo ultima colonna
            int colFin = 0;
            // The rightmost model column sets how wide each row range read is.
            foreach (clsItemModello Item in Modello.Items)
            {
              if (Item.Colonna > 0)
              {
                colFin = (int)Math.Max(colFin, Item.Colonna);
              }
            }
            string cColA1 = string.Empty;
            string cMaxCols = "ABCDEFGHIJKLMNOPQRSTUVWXYZ";
            int nMaxCols = cMaxCols.Length;
            // This converts the column number to an A1 letter. For example, 28 gives (27/26)-1 =
            // 0, so "A", then 27%26 = 1, so "B", giving "AB". Only two letters are built, so this
            // holds up to column 702.
            if (colFin > nMaxCols)
            {
              cColA1 = cMaxCols.Substring(((colFin - 1) / nMaxCols) - 1, 1);
            }
            cColA1 += cMaxCols.Substring((colFin - 1) % nMaxCols, 1);

            // Row 1 is the header, so reading always starts again from row 2, whatever MinRow the
            // scan found.
            MinRow = 2;
            for (int Row = MinRow; Row <= MaxRow; Row++)
            {
              //verifico se è terminato
              int nEmptyCount = 0;//se le troppe entry sono vuote mi fermo
              int nColCount = 0;
              this.RaiseInProgress(cFileNameShort + "\r\n" + (wb.Sheets.Count > 1 ? "(pag. " + i.ToString() + " di " + wb.Sheets.Count.ToString() + ") " : "") + "Lettura", MaxRow, Row);
              DataRow NewRow = Table.NewRow();

              string Range = string.Format("A{1}:{0}{1}", cColA1, Row);
              object[,] cXCols = null;// array di array
              try
              {
                // One range read per row returns a 1-based [1, n] array, which is why model column
                // numbers index it directly.
                object oValue = sheet.get_Range(Range).Value2;
                cXCols = oValue as object[,];
                if (cXCols == null)
                {
                  cXCols = (object[,])Array.CreateInstance(typeof(object), new int[] { 1, 1 }, new int[] { 1, 1 });
                  cXCols[1, 1] = oValue;
                }
              }
              catch
              {
                cXCols = null;
              }
              if (cXCols != null)
              {
                foreach (clsItemModello Item in Modello.Items)
                {
                  if (Item.Colonna > 0)
                  {
                    nColCount++;
                    int pos = (int)Item.Colonna;//colonna del cAEXCOLS
                    // Blank cells are counted as empty; when every mapped cell of a row is empty,
                    // reading stops there.
                    if (cXCols[1, pos] != null && cXCols[1, pos].ToString() != "")
                    {
                      string Value = cXCols[1, pos].ToString().Trim();
                      //se contiene qualche carattere festoso my return di excel gli faccio la replace
                      if (Value.Contains("\r") || Value.Contains("\n") || Value.Contains("\t"))
                      {
                        // "\r\n" is removed before the single characters, so a CRLF pair
                        // disappears without leaving a stray character.
                        Value = Value.Replace("\r\n", "");
                        Value = Value.Replace("\r", "");
                        Value = Value.Replace("\n", "");
                        Value = Value.Replace("\t", "");
                      }
                      NewRow[Item.CodiceInformazione] = Value;
                    }
                    else
                      nEmptyCount++;
                  }
                  
                }
                if (nEmptyCount >= nColCount)
                {
                  //vale per tutte le righe - anche l'ultima.... esco
                  this.RaiseInProgress(cFileNameShort + "\r\n" + (wb.Sheets.Count > 1 ? "(pag. " + i.ToString() + " di " + wb.Sheets.Count.ToString() + ") " : "") + "Lettura", Row, Row);

                  break;
                }
                else
                {
                  //non esco ora e aggiungo
                  NewRow["_NUMBER_ROW_"] = Table.Rows.Count + 1;//aggiungo il numero di riga
                  NewRow["_CELLS_COLORS_"] = "";//il colore delle celle di errore
                  NewRow["_STATUS_ROW_ERROR_"] = "0";
                  NewRow["_STATUS_ROW_DUPL_"] = "0";
                  NewRow["_STATUS_ROW_NEW_"] = "0";
                  NewRow["_STATUS_ROW_UPD_"] = "0";

                  bool Exists = false;
                  if (!Exists)
                  {
                    Table.Rows.Add(NewRow);
                  }
                }
              }
            }
          }
          catch (Exception Ex_Int)
          {
            End = false;
          }
        }
      }
      catch (Exception Ex)
      {
      }
    }
    // The workbook is closed on every path, including after the multi-sheet rejection.
    CloseFile();
    return End;
  }
}
}
