/*
 * Reads this workstation's cash-drawer settings from the database, then on each Open call opens a
 * serial port with those settings, writes a two-character command and closes the port again. Init
 * must run first: it fills cParameters, which Open parses as semicolon-separated KEY=value
 * entries. Neither method lets an exception escape; each clears oError on entry, and any failure
 * caught there is kept for ErrorException to return.
 */
using System;
using System.IO.Ports;
using SerialPort = SerialPorts.SerialPort;
using Priradex.Data;
using ClassiArticolo.ClassiArticoli;
/// <summary>
/// Descrizione di riepilogo per IBM_CASH_DRAWER
/// </summary>
public class IBM_CASH_DRAWER : ICashDrawer
{
	private Exception oError;

    public string ChiaveDll()
    {
        return "IBM_CASH_DRAWER";
    }

    public bool Init(IConnection Connection, long IdPostazione)
	{
		oError = null;
		try
		{
			System.Text.StringBuilder oQueryBuilder = new System.Text.StringBuilder();

			oQueryBuilder.Append("select VALORE from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = :pIDPOSTAZIONE and VALORE LIKE 'IBM_CASH_DRAWER:%' and PROPRIETA = 'CASH_DRAWER'");
			clsParameters oPars = new clsParameters();
			oPars.Add(":pIDPOSTAZIONE",IdPostazione);

			IRecordSet Rc = (IRecordSet)Connection.ExecuteQuery(oQueryBuilder.ToString(),oPars);
			if(!Rc.EOF)
			{
				// Only the first matching row is read, and the "IBM_CASH_DRAWER:" prefix is cut
				// off, so "IBM_CASH_DRAWER:COM=3;BAUDRATE=9600" leaves "COM=3;BAUDRATE=9600".
				cParameters = Rc.Fields("valore").Value.ToString().Substring(ChiaveDll().Length+1);
			}
			Rc.Close();
		}
		catch (Exception ex)
		{
            oError = ex;
		}
		// Returns true even when the query failed, so callers must check ErrorException to detect
		// a failure.
		return true;
	}

    /// <summary>
    /// Stays empty when no row matches; Open then finds no COM entry and returns false without
    /// touching a port.
    /// </summary>
    private string cParameters = "";
    
    public bool Open()
    {
        Boolean ret = false;
        oError = null;
        try
        {
            try
            {
                String Porta = "";
                Int32 BaudRate = 9600;
                Parity Parita = Parity.None;
                Int32 BitDati = 8;
                StopBits StopBit = StopBits.One;

                if (!cParameters.Contains(";"))
                    cParameters += ";";

                foreach (String Parametro in cParameters.Split(';'))
                {
                    // Keys are case-sensitive and must start the entry; "COM= 3" becomes "COM3",
                    // and only the text up to a second '=' is kept.
                    if (Parametro.StartsWith("COM="))
                        Porta = "COM" + Parametro.Split('=')[1].Trim();

                    else if (Parametro.StartsWith("BAUDRATE="))
                        BaudRate = Int32.Parse(Parametro.Split('=')[1].Trim());
                    
                    else if (Parametro.StartsWith("DATABITS="))
                        BitDati = Int32.Parse(Parametro.Split('=')[1].Trim());

                    else if (Parametro.StartsWith("PARITY="))
                    {
                        // Matches the enum name ignoring case, so "PARITY=even" selects
                        // Parity.Even; an unknown name keeps Parity.None.
                        foreach (Parity TipoParita in Enum.GetValues(typeof(Parity)))
                        {
                            if (TipoParita.ToString().ToUpper() == Parametro.Split('=')[1].Trim().ToUpper())
                            {
                                Parita = TipoParita;
                                break;
                            }
                        }
                    }
                    else if (Parametro.StartsWith("STOPBITS="))
                    {
                        foreach (StopBits BitDiStop in Enum.GetValues(typeof(StopBits)))
                        {
                            if (BitDiStop.ToString().ToUpper() == Parametro.Split('=')[1].Trim().ToUpper())
                            {
                                StopBit = BitDiStop;
                                break;
                            }
                        }
                    }

                }

                // Without a usable COM entry no port is opened and the result stays false.
                if (Porta.Trim() != "")
                {
                    SerialPort port = new SerialPort(Porta, BaudRate, Parita, BitDati, StopBit);

                    try
                    {
                        port.Open();

                        if (port.IsOpen)
                        {
                            try
                            {
                                port.Write(new char[] { (char)7, (char)26 }, 0, 2);
                                // True only when the write succeeds; a failed open or write leaves
                                // false with the exception stored.
                                ret = true;
                            }
                            catch (Exception ex)
                            {
                                ret = false;
                                oError = ex;
                            }
                            port.Close();
                        }
                        port.Dispose();
                    }
                    catch (Exception ex)
                    {
                        ret = false;
                        oError = ex;
                    }
                }
            }
            catch (Exception ex)
            {
                ret = false;
                oError = ex;
            }
        }
        catch (Exception ex)
        {
            ret = false;
            oError = ex;
        }
        return ret;
    }

    public bool IsOpen()
    {
        return false;
    }

	public Exception ErrorException() {
		return oError;
	}

}
