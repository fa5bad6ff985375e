// Stand-in for System.IO.Ports.SerialPort, with only the members 035 HardwareInterfaces calls.
// Mono can't open a serial port here (no device, and a pty refuses the modem-line ioctls), so the
// setting EV_SERIAL_<PORT> (environment, e.g. EV_SERIAL_COM3=127.0.0.1:7003) connects the port to a
// device served over TCP (raw bytes, as ser2net does); a value without ':' (e.g. /dev/ttyUSB0) names
// the real device. With no setting the real System.IO.Ports.SerialPort opens the port as named.
using System;
using System.Collections.Generic;
using System.IO.Ports;
using System.Net.Sockets;
using System.Reflection;
using System.Text;
using System.Threading;

namespace SerialPorts
{
    /// <summary>
    /// Opens either a TCP connection, whose bytes a background thread adds to a locked buffer and
    /// announces through DataReceived, or a real System.IO.Ports.SerialPort that it forwards to.
    /// Reads, counts and discards use whichever source is open.
    /// </summary>
    public class SerialPort
    {
        /// <summary>
        /// These are plain fields, unlike the properties of the public class, so a change made
        /// after Open never reaches a port that is already open.
        /// </summary>
        public string PortName = "COM1";
        public int BaudRate = 9600;
        public Parity Parity = Parity.None;
        public int DataBits = 8;
        public StopBits StopBits = StopBits.One;
        public int ReadBufferSize = 4096;
        public event SerialDataReceivedEventHandler DataReceived;

        private System.IO.Ports.SerialPort oReal;
        private TcpClient oTcp;
        private readonly List<byte> oInBuffer = new List<byte>();

        public SerialPort() { }

        public SerialPort(string cPortName, int nBaudRate, Parity nParity, int nDataBits)
            : this(cPortName, nBaudRate, nParity, nDataBits, StopBits.One) { }

        public SerialPort(string cPortName, int nBaudRate, Parity nParity, int nDataBits, StopBits nStopBits)
        {
            PortName = cPortName;
            BaudRate = nBaudRate;
            Parity = nParity;
            DataBits = nDataBits;
            StopBits = nStopBits;
        }

        public bool IsOpen { get { return oTcp != null || (oReal != null && oReal.IsOpen); } }

        public void Open()
        {
            if (IsOpen)
                throw new InvalidOperationException("The port is already open.");
            string cSetting = Environment.GetEnvironmentVariable("EV_SERIAL_" + PortName);
            if (cSetting != null && cSetting.Contains(":") && !cSetting.StartsWith("/"))
            {
                string[] cHostPort = cSetting.Split(':');
                oTcp = new TcpClient(cHostPort[0], int.Parse(cHostPort[1]));
                TcpClient oMine = oTcp;
                new Thread(() => ReadLoop(oMine)) { IsBackground = true }.Start();
            }
            else
            {
                oReal = new System.IO.Ports.SerialPort(cSetting ?? PortName, BaudRate, Parity, DataBits, StopBits);
                oReal.ReadBufferSize = ReadBufferSize;
                oReal.DataReceived += (s, e) => RaiseDataReceived(e);
                oReal.Open();
            }
        }

        private void ReadLoop(TcpClient oClient)
        {
            byte[] oChunk = new byte[ReadBufferSize];
            try
            {
                int n;
                while ((n = oClient.GetStream().Read(oChunk, 0, oChunk.Length)) > 0)
                {
                    lock (oInBuffer)
                        oInBuffer.AddRange(new ArraySegment<byte>(oChunk, 0, n));
                    RaiseDataReceived((SerialDataReceivedEventArgs)Activator.CreateInstance(typeof(SerialDataReceivedEventArgs),
                        BindingFlags.Instance | BindingFlags.NonPublic, null, new object[] { SerialData.Chars }, null));
                }
            }
            catch (Exception)
            {
                // the port was closed
            }
        }

        private void RaiseDataReceived(SerialDataReceivedEventArgs e)
        {
            if (DataReceived != null)
                DataReceived(this, e);
        }

        public void Close()
        {
            if (oReal != null)
                oReal.Close();
            oReal = null;
            if (oTcp != null)
                oTcp.Close();
            oTcp = null;
        }

        public int BytesToRead
        {
            get
            {
                if (oReal != null)
                    return oReal.BytesToRead;
                lock (oInBuffer)
                    return oInBuffer.Count;
            }
        }

        /// <summary>
        /// With nothing buffered, the TCP path returns 0 at once, and a closed port still reads the
        /// buffer, whereas the public Read blocks for data and throws when the port is closed.
        /// </summary>
        public int Read(byte[] buffer, int offset, int count)
        {
            if (oReal != null)
                return oReal.Read(buffer, offset, count);
            lock (oInBuffer)
            {
                count = Math.Min(count, oInBuffer.Count);
                oInBuffer.CopyTo(0, buffer, offset, count);
                oInBuffer.RemoveRange(0, count);
                return count;
            }
        }

        public void DiscardInBuffer()
        {
            if (oReal != null)
                oReal.DiscardInBuffer();
            lock (oInBuffer)
                oInBuffer.Clear();
        }

        public void Write(char[] buffer, int offset, int count)
        {
            Write(new string(buffer, offset, count));
        }

        public void Dispose()
        {
            Close();
        }

        public void Write(string text)
        {
            if (oReal != null)
                oReal.Write(text);
            else if (oTcp != null)
                oTcp.GetStream().Write(Encoding.ASCII.GetBytes(text), 0, text.Length);
            else
                throw new InvalidOperationException("The port is closed.");
        }
    }
}
