using System;
using System.Collections.Generic;
using System.Data;
using Microsoft.Office.Interop.Excel;
using System.Runtime.InteropServices;
using System.IO;
using System.Diagnostics;

namespace ImportazioneGenerica
{
  /// <summary>
  /// Scrittore di un File XLS o CSV
  /// </summary>
  public class clsExcelWriter
  {

    /// <summary>
    /// Delegato per il messaggio di stato
    /// </summary>
    /// <param name="Message">Messaggio</param>
    /// <param name="Max">Valore massimo</param>
    /// <param name="Counter">Valore Corrente</param>
    public delegate void ReaderInProgress(string Message, long Max, long Counter);

    /// <summary>
    /// Evento di stato attività in corso
    /// </summary>
    public event ReaderInProgress InProgress;
    private Microsoft.Office.Interop.Excel.Application xl;
    private Microsoft.Office.Interop.Excel._Workbook wb;
    private Microsoft.Office.Interop.Excel._Worksheet sheet;

    /// <summary>
    /// Matrice di valori con i dati per il controllo o lo sfondo
    /// </summary>
    public DataTable Table;
    /// <summary>
    /// Nome del file da scrivere.
    /// </summary>
    public string FileName = "";

    /// <summary>
    /// Modello che definisce i campi dall'importazione
    /// </summary>
    public clsModello Modello;

    /// <summary>
    /// Label di intestazione
    /// </summary>
    public Dictionary<string, string> Headers;

    /// <summary>
    /// Costruttore
    /// </summary>
    /// <param name="dataTable">Matrice di valori con i dati per il controllo o lo sfondo</param>
    /// <param name="cFileName">Nome del file da scrivere.</param>
    public clsExcelWriter(DataTable dataTable, string cFileName)
    {
      Table = dataTable;
      FileName = cFileName;
    }
    /// <summary>
    /// Costruttore 
    /// </summary>
    /// <param name="dataTable">Matrice di valori con i dati per il controllo o lo sfondo</param>
    /// <param name="cFileName">Nome del file da scrivere.</param>
    /// <param name="oModello">Modello che definisce i campi dall'importazione</param>
    /// <param name="oHeaders">Label di intestazione</param>
    public clsExcelWriter(DataTable dataTable, string cFileName, clsModello oModello, Dictionary<string,string> oHeaders)
    {
      Table = dataTable;
      FileName = cFileName;
      this.Modello = oModello;
      this.Headers = oHeaders;
    }
    //lancia evento di stato
    protected virtual void RaiseInProgress(string Message)
    {
      if (InProgress != null)
        InProgress(Message, -1, -1);
    }
    //lancia evento di stato
    protected virtual void RaiseInProgress(string Message, long Max, long Counter)
    {
      if (InProgress != null)
        InProgress(Message, Max, Counter);
    }

    /// <summary>
    /// Crea un file .CSV.
    /// </summary>
    /// <param name="AppendMode">Aggiunte dati nel file gia esistente.</param>
    /// <param name="cFileName">Nome del file da scrivere</param>
    /// <returns></returns>
    public bool CreateCsv(bool AppendMode, string cFileName)
    {
      bool End = false;
      if (cFileName.Trim() == "")
        cFileName = FileName;

      // The message says "Aggiungi a" only when appending to an existing file.
      RaiseInProgress((AppendMode && File.Exists(cFileName) ? "Aggiungi a " : "Crea " )  +  new FileInfo(cFileName).Name); 
      try
      {
        if (!AppendMode && File.Exists(cFileName))
          File.Delete(cFileName);

        this.RaiseInProgress("Insert", Table.Rows.Count + 1, 1);

        string MascIntest = "";
        foreach (DataColumn Col in Table.Columns)
        {
          // MascIntest joins the values with ';'.
          MascIntest += (MascIntest.Trim() != "" ? ";{" + Col.Ordinal + "}" : "{0}");
        }
        List<string> Contents = new List<string>();

        //intestazioni alternative
        int h = 0;
        string[] HeadersVal = new string[Table.Columns.Count];
        foreach (DataColumn Col in Table.Columns)
        {
          HeadersVal[h] = Col.ColumnName;
          if (Headers != null && Headers.ContainsKey(Col.ColumnName))
          {
            HeadersVal[h] = Headers[Col.ColumnName];
          }
          h++;
        }
        
        int i = 0;
        foreach (DataRow Row in Table.Rows)
        {
          this.RaiseInProgress("Insert", Table.Rows.Count + 1, i + 2);
          string[] Vals = Array.ConvertAll<object, string>(Row.ItemArray, CsvField);
          // The header line is added only before the first data row, so an empty table writes an
          // empty file.
          if (Contents.Count == 0 && !(AppendMode && File.Exists(cFileName)))
          {
            Contents.Add(string.Format(MascIntest, HeadersVal));
          }
          Contents.Add(string.Format(MascIntest, Vals));
          i++;
        }
        this.RaiseInProgress("Insert", Table.Rows.Count + 1, Table.Rows.Count + 1);
        File.AppendAllLines(cFileName, Contents);
        End = File.Exists(cFileName);
        this.RaiseInProgress("Fine");
        End = true;
      }
      catch (Exception ex)
      {
        End = false;
      }
      return End;
    }

    private static string CsvField(object v)
    {
      string s = string.Format("{0}", v);
      if (s.IndexOfAny(new char[] { ';', '\r', '\n' }) >= 0)
        s = "\"" + s.Replace("\"", "\"\"") + "\"";
      return s;
    }

    /// <summary>
    /// Crea un file .XLS.
    /// </summary>
    /// <param name="AppendMode">Aggiunte dati nel file gia esistente.</param>
    /// <param name="cFileName">Nome del file da scrivere</param>
    /// <returns></returns>
    public bool CreateXls(bool AppendMode, string cFileName)
    {
      bool End = false;
      if (cFileName.Trim() == "")
        cFileName = FileName;

      RaiseInProgress((AppendMode && File.Exists(cFileName) ? "Aggiungi a " : "Crea ") + new FileInfo(cFileName).Name); 
      End = InitExcel();
      if (End)
        End = IsReady;
      try
      {
      if (End)
      {
        // Values holds the header in row 0 and the data below it, so the whole sheet is written
        // with a single Value2 assignment.
        Workbook OriginalBook = xl.Workbooks.Add(Type.Missing);      //create a new excel book

        object[,] Values = new object[Table.Rows.Count + 1, Table.Columns.Count];      //values to write in the new sheet

        //aggiungo le intestazioni alternative
        for (int Col = 0; Col < Table.Columns.Count; Col++)
        {
          Values[0, Col] = Table.Columns[Col].ColumnName;
          if (Headers != null && Headers.ContainsKey(Table.Columns[Col].ColumnName))
          {
            Values[0, Col] = Headers[Table.Columns[Col].ColumnName];
          }
        }
        for (int Col = 0; Col < Table.Columns.Count; Col++)      //save values in our 2Dimentional matrix(0,:) are column names and the below is data from the table
        {
          for (int Row = 0; Row < Table.Rows.Count; Row++)
          {
            Values[Row+1, Col] = Table.Rows[Row].ItemArray[Col];
          }
        }

        string cColA1 = string.Empty;
        string cMaxCols = "ABCDEFGHIJKLMNOPQRSTUVWXYZ";
        int nMaxCols = cMaxCols.Length;
        // Same conversion as in the reader: two letters at most, so up to 702 columns, for example
        // 30 columns gives "AD".
        if (Table.Columns.Count > nMaxCols)
        {
          cColA1 = cMaxCols.Substring(((Table.Columns.Count - 1) / nMaxCols) - 1, 1);
        }
        
        cColA1 += cMaxCols.Substring((Table.Columns.Count - 1) % nMaxCols, 1);

        Worksheet NewSheet = (Worksheet)OriginalBook.Sheets.Add(OriginalBook.Sheets[1], Type.Missing, 1, XlSheetType.xlWorksheet);      //create the new sheet
        string Range = string.Format("A1:{0}{1}", cColA1, Table.Rows.Count + 1);

        this.RaiseInProgress("Insert", Table.Rows.Count + 1, Table.Rows.Count + 1);

        int posCol = 0;
        string prefix = "";
        // Each column gets a number format from row 2 down to row count + 2; any other column type
        // keeps the text format "@".
        for (int i = 0; i < Table.Columns.Count; i++)
        {
          string numFormat = "@";
          if (Table.Columns[i].DataType.Equals(typeof(string)))
          {
            numFormat = "@";
          }
          else if (Table.Columns[i].DataType.Equals(typeof(decimal)))
          {
            numFormat = "#,##0.00";
          }
          else if (Table.Columns[i].DataType.Equals(typeof(DateTime)))
          {
            numFormat = "dd-MM-yyyy HH:mm";
          }
          else if (Table.Columns[i].DataType.Equals(typeof(short)) || Table.Columns[i].DataType.Equals(typeof(int)) || Table.Columns[i].DataType.Equals(typeof(long)))
          {
            numFormat = "#,##0";
          }
          string cAddr = "";
          // After Z the prefix becomes the next letter each time, so columns 27 to 52 get AA to AZ,
          // and the 53rd column gets BA.
          if (posCol >= cMaxCols.Length)
          {
            posCol = 0;
            prefix = cMaxCols.Substring(i / cMaxCols.Length - 1, 1);
          }
          cAddr = prefix + cMaxCols.Substring(posCol, 1) + "2:" + prefix + cMaxCols.Substring(posCol, 1) + (Table.Rows.Count + 2).ToString().Trim();
          posCol++;
          NewSheet.get_Range(cAddr, Type.Missing).NumberFormat = numFormat;

      }
        NewSheet.get_Range(Range, Type.Missing).Value2 = Values;
        NewSheet.get_Range(Range, Type.Missing).Columns.AutoFit();
        NewSheet.Rows[1, Type.Missing].Font.Bold = true;
        //salva
        OriginalBook.SaveAs(cFileName, XlFileFormat.xlWorkbookNormal, Type.Missing, Type.Missing, Type.Missing, Type.Missing, XlSaveAsAccessMode.xlExclusive, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing);      // save as new excel with path
        OriginalBook.Close(true, Type.Missing, Type.Missing); //close new excel  (it also save the excel with the newly added sheet)
        OriginalBook = null;
        this.RaiseInProgress("Fine");
        End = true;
      }
      }
      finally
      {
        // Excel is released on every path, including when it could not be started.
        this.DisposeExcel();
      }
      return End;
    }

    private bool InitExcel()
    {
      this.RaiseInProgress("Inizializzazione...");
      try
      {
        xl = new Microsoft.Office.Interop.Excel.ApplicationClass();
        xl.Visible = false;
        xl.DisplayAlerts = false;
        
        this.RaiseInProgress("Inizializzazione Terminata.");
        return true;
      }
      catch (Exception Ex)
      {
        this.RaiseInProgress("Errore di inizializzazione di excel " + Ex.ToString());
        return false;
      }
    }
    private bool IsReady
    {
      get
      {
        return (xl != null);
      }
    }

    /// <summary>
    /// Rilascia le regole di Excel.
    /// </summary>
    public void DisposeExcel()
    {
      try
      {
        System.Diagnostics.Process OExcel = null;
        try
        {
          uint pid = 0;
          GetWindowThreadProcessId(new IntPtr(xl.Hwnd), out pid);
          OExcel = System.Diagnostics.Process.GetProcessById((int)pid);
        }
        catch (Exception ex)
        {
        }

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

        GC.Collect();
        GC.WaitForPendingFinalizers();

      }
      catch
      {
      }
    }
    public static void releaseObject(object obj)
    {
      try
      {
        System.Runtime.InteropServices.Marshal.ReleaseComObject(obj);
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

    [DllImport("user32.dll")]
    public static extern IntPtr GetWindowThreadProcessId(IntPtr hWnd, out uint ProcessId);
  }
}
