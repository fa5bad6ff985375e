/*
 * Reads text from a badge reader on a serial port and hands each complete reading to DataReceived
 * subscribers. PortSettings is a semicolon-separated list of KEY=VALUE pairs. InitPort applies
 * them to the port and to the start and end sentinels, and it runs again on every assignment.
 * After OpenPort, the receive handler appends decoded bytes to Text. Once a reading is judged
 * complete, it clears Text, drops pending input and raises the event with the sentinels removed.
 */
using System;
using System.Linq;
using System.Text;
using System.IO.Ports;
using SerialPort = SerialPorts.SerialPort;

namespace HardwareInterfaces
{
    public class clsBadgeReaderCom
    {

        private void WriteLog(string Message)
        {
            WriteLog(Message, null);
        }

        private void WriteLog(string Message, Exception ex)
        {
        }


        #region FIELDS

        /// <summary>
        /// One port object serves the whole instance; InitPort changes its properties rather than
        /// replacing it.
        /// </summary>
        SerialPort oPort = new SerialPort();
            
        private string cText = "";
        private string cStartSentinel= "";
        private string cEndSentinel= "";
        private string cPortSettings = "";
        #endregion
        public event DelegateDataReceived DataReceived;

        public clsBadgeReaderCom()
        {
            
            // No settings exist yet, so this call changes nothing and the port keeps its defaults
            // until PortSettings is assigned.
            InitPort();

        }


        public string PortSettings
        {
            get { return cPortSettings; }
            set
            {
                // Each assignment reapplies only the keys it contains; sentinels and port values
                // it does not name keep their earlier values.
                cPortSettings = value;
                InitPort();
            }
        }


        public bool IsOpen
        {
            get
            {
                WriteLog("IsOpen INIZIO");

                bool bRet = false;
                try
                {
                    // Returns false when the port is missing or reading IsOpen throws.
                    if (oPort != null)
                    {
                        bRet = oPort.IsOpen;
                    }
                }
                catch (Exception ex)
                {
                    WriteLog("IsOpen ERROR", ex);
                }

                WriteLog("IsOpen FINE " + bRet.ToString());
        
                
                return bRet;
            }
        }


        private void InitPort()
        {

            WriteLog("InitPort INIZIO " + cPortSettings.Trim());
         

            // Settings without any ';' are ignored entirely, so a single pair needs a trailing
            // ';', e.g. "COM=4;".
            if (cPortSettings.Trim() != "" && cPortSettings.Contains(";"))
            {
               
                 string cPortSettingsWork = cPortSettings;
                int nSplitChar = 0;
                    
                char cSplittedChar = (char) nSplitChar;
                const byte cTempSpecialCharAsByte = 0x01;
                string cTempSpecialChar = ((char)cTempSpecialCharAsByte).ToString();


                bool bReplacedDoubleSemicolon = false;

                //Separatore doppio ';' ';;' da gestire come carattere;
                if (cPortSettingsWork.Contains(";;"))
                {
                    // ";;" stands for a literal ';'. It is parked as char 0x01, each single ';'
                    // becomes the separator char 0, and then 0x01 is restored. E.g.
                    // "COM=1;END_SENTINEL=;;" splits into "COM=1" and "END_SENTINEL=;".
                    cPortSettingsWork = cPortSettingsWork.Replace(";;", cTempSpecialChar);
                    bReplacedDoubleSemicolon = true;
                }

                cPortSettingsWork = cPortSettingsWork.Replace(';', cSplittedChar);


                if (bReplacedDoubleSemicolon)
                {
                    cPortSettingsWork = cPortSettingsWork.Replace(cTempSpecialChar, ";");
                }


                foreach (string cToken in cPortSettingsWork.Split(cSplittedChar))
                {

                    // Tokens without '=' are skipped. The value is the text between the first and
                    // second '=', and keys must match exactly, including case.
                    if (cToken.Contains("="))
                    {
                        string cKey = cToken.Split('=')[0];
                        string cValue = cToken.Split('=')[1];
                        switch (cKey)
                        {
                            case "COM":
                                {
                                        // COM takes only the number: COM=4 sets PortName to
                                        // "COM4".
                                        oPort.PortName = "COM" + cValue;
                                    break;
                                }

                            case "BAUDRATE":
                                {
                                    int nTmp = 0;
                                    // A non-numeric value leaves the current baud rate unchanged;
                                    // DATABITS works the same way.
                                    if (Int32.TryParse(cValue, out nTmp))
                                    {
                                        oPort.BaudRate = nTmp;
                                    }
                                    break;
                                }
                            case "PARITY":
                                // Parity and stop bits are matched against the enum names,
                                // ignoring case and surrounding spaces, so "odd" selects
                                // Parity.Odd. An unknown name changes nothing.
                                foreach (System.IO.Ports.Parity p in Enum.GetValues(typeof(System.IO.Ports.Parity)))
                                {
                                    if (p.ToString().ToUpper().Trim() == cValue.ToUpper().Trim())
                                    {
                                        oPort.Parity = p;
                                        break;
                                    }
                                }
                                break;

                            case "STOPBITS":
                                foreach (System.IO.Ports.StopBits s in Enum.GetValues(typeof(System.IO.Ports.StopBits)))
                                {
                                    if (s.ToString().ToUpper().Trim() == cValue.ToUpper().Trim())
                                    {
                                        oPort.StopBits = s;
                                    }
                                }
                                break;
                            case "DATABITS":
                                {
                                    int nTmp = 0;
                                    if (Int32.TryParse(cValue, out nTmp))
                                    {
                                        oPort.DataBits = nTmp;
                                    }
                                    break;
                                }
                            case "START_SENTINEL":
                                {
                                    cStartSentinel = cValue;
                                    break;
                                }
                            case "END_SENTINEL":
                                {
                                    cEndSentinel = cValue;
                                    break;
                                }
                        }
                    }
                }
            }

                   



        }

        public void OpenPort()
        {
            WriteLog("OpenPort INIZIO ");
            try
            {

                // Closing first also detaches the handler, so reopening never subscribes it twice.
                ClosePort();

                oPort.Open();
                // If Open throws, the handler is not attached and the exception is passed only to
                // WriteLog.
                oPort.DataReceived += new SerialDataReceivedEventHandler(oPort_DataReceived);
            }
            catch (Exception ex)
            {
                WriteLog("OpenPort ERROR", ex);

            }

            WriteLog("OpenPort FINE");

        }
        
        public void ClosePort()
        {
           
            WriteLog("ClosePort INIZIO");
            try
            {
                // Removing a new delegate for the same method detaches the existing subscription.
                oPort.DataReceived -= new SerialDataReceivedEventHandler(oPort_DataReceived);
                oPort.Close();
            }
            catch (Exception ex)
            {
                WriteLog("ClosePort ERROR", ex);
    
            }

            WriteLog("ClosePort FINE");
        }


        public string Text { get { return cText; } set { cText = value; } }
        private void oPort_DataReceived(object sender, SerialDataReceivedEventArgs e)
        {

            // Reads all bytes pending now and decodes them with Encoding.Default before adding
            // them to Text.
            byte[] cRead = new byte[oPort.BytesToRead];
            int nRead = oPort.Read(cRead, 0, cRead.Length);

            string cChars = Encoding.Default.GetString(cRead, 0, nRead);

            cText += cChars;

            WriteLog("oPort_DataReceived cText " + cChars);
            WriteLog("oPort_DataReceived VALUE" + Text);
            WriteLog("oPort_DataReceived this.cEndSentinel" + this.cEndSentinel);


            // With an end sentinel, text is emitted only when the gathered text ends with it.
            // Every occurrence of both sentinels anywhere in the text is removed. string.Replace
            // throws on an empty old value, so an unset start sentinel is not replaced.
            if (this.cEndSentinel.Trim() != "")
            {
                // With no subscriber, nothing is emitted and Text keeps growing.
                if ((Text.EndsWith(this.cEndSentinel)) && (DataReceived != null))
                {
                    // E.g. start sentinel "%", end sentinel "?" and Text "%1234?" give "1234".
                    string cClear = (cStartSentinel == "" ? Text : Text.Replace(cStartSentinel, "")).Replace(cEndSentinel, "");
                    // Text is cleared and pending input discarded before the event is raised, so
                    // bytes arriving after the end sentinel are dropped.
                    Text = "";

                    WriteLog("oPort_DataReceived EVENT1 " + cClear);


                    ((SerialPort)sender).DiscardInBuffer();
                 
                    if ((DataReceived != null))
                        DataReceived(cClear);


                }
            }
            else
            {
                // Without an end sentinel, a reading counts as complete when no bytes are left
                // pending after the read, so a reading spread over several events can be delivered
                // in pieces.
                if (oPort.BytesToRead == 0 && DataReceived != null)
                {

                    string c = Text;
                    Text = "";

                    WriteLog("oPort_DataReceived EVENT2 " + c);

                    ((SerialPort)sender).DiscardInBuffer();
                    if ((DataReceived != null))
                        DataReceived(c);

                }

            }

        }
        
 
        public delegate void DelegateDataReceived(string Text);

    }

}
