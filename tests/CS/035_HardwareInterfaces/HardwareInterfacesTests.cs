/*
 * Drives the badge reader and the Aviator 7000 scale against fake devices. Each test opens a
 * loopback listener, points the EV_SERIAL_ variable for its COM number at it, and plays the device
 * on the accepted TCP connection. The badge tests send framed text and wait on an event that the
 * DataReceived handler sets. The scale tests run the Scale responder on its own thread, which
 * records every byte it receives and answers polls and price frames; they join that thread after
 * CloseComunication. Each test uses its own COM number, so the process-wide variables do not
 * overlap.
 */
using System;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using HardwareInterfaces;
using Xunit;

namespace Tests.HardwareInterfaces
{
    /// <summary>
    /// The badge reader and the Aviator 7000 scale on their serial ports, here served over TCP
    /// (EV_SERIAL_COMn, stubs/SerialPorts); the test plays the device.
    /// </summary>
    public class HardwareInterfacesTests
    {
        /// <summary>
        /// Port 0 lets the system choose a free port; that port is published as EV_SERIAL_ plus the
        /// port name, so the code under test connects to this listener.
        /// </summary>
        static TcpListener Device(string port)
        {
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            Environment.SetEnvironmentVariable("EV_SERIAL_" + port, "127.0.0.1:" + ((IPEndPoint)listener.LocalEndpoint).Port);
            return listener;
        }

        [Fact]
        public void BadgeReader_RaisesTheBadgeWithoutSentinels()
        {
            var listener = Device("COM91");
            var reader = new clsBadgeReaderCom { PortSettings = "COM=91;BAUDRATE=9600;START_SENTINEL=%;END_SENTINEL=?" };
            string badge = null;
            var got = new ManualResetEventSlim();
            reader.DataReceived += text => { badge = text; got.Set(); };

            reader.OpenPort();
            using (var device = listener.AcceptTcpClient())
            {
                Thread.Sleep(300);
                // one badge arriving in two pieces
                device.GetStream().Write(Encoding.ASCII.GetBytes("%1234"), 0, 5);
                // The pause makes the badge arrive in two separate pieces, so the reader must join
                // them before stripping the % and ? sentinels, giving 12345678.
                Thread.Sleep(100);
                device.GetStream().Write(Encoding.ASCII.GetBytes("5678?"), 0, 5);
                // The 5-second timeout makes a missing event fail the test instead of hanging it.
                Assert.True(got.Wait(5000));
            }
            Assert.True(reader.IsOpen);
            reader.ClosePort();
            listener.Stop();

            Assert.Equal("12345678", badge);
            Assert.False(reader.IsOpen);
        }

        /// <summary>A reader set with an end sentinel and no start sentinel still raises the badge.</summary>
        [Fact]
        public void BadgeReader_WithOnlyAnEndSentinelRaisesTheBadge()
        {
            var listener = Device("COM95");
            // Only the trailing ? is set as a sentinel here, and the data carries no leading
            // character.
            var reader = new clsBadgeReaderCom { PortSettings = "COM=95;END_SENTINEL=?" };
            string badge = null;
            var got = new ManualResetEventSlim();
            reader.DataReceived += text => { badge = text; got.Set(); };

            reader.OpenPort();
            using (var device = listener.AcceptTcpClient())
            {
                Thread.Sleep(300);
                device.GetStream().Write(Encoding.ASCII.GetBytes("12345678?"), 0, 9);
                Assert.True(got.Wait(5000));
            }
            reader.ClosePort();
            listener.Stop();

            Assert.Equal("12345678", badge);
        }

        /// <summary>Answers the price frame with ACK and a poll with a weight frame (or NAK).</summary>
        static void Scale(TcpListener listener, bool nak, StringBuilder received)
        {
            // The using disposes the client once the loop ends, or once a closed connection raises
            // an IOException.
            using (var device = listener.AcceptTcpClient())
            try
            {
                var stream = device.GetStream();
                int b;
                // ReadByte returns -1 when the peer closes the stream, which ends the loop.
                while ((b = stream.ReadByte()) >= 0)
                {
                    received.Append((char)b);
                    string reply = null;
                    // ENQ (0x05), the poll, is answered with NAK (0x15) or with a weight frame
                    // between STX and ETX, from which the test expects weight 1.25 and amount
                    // 10.00; ETX (0x03), which ends the price frame, is answered with ACK (0x06).
                    if (b == 0x05)
                        reply = nak ? "\x15" : "\x02" + "02\x1b" + "00" + "01250" + "\x1b" + "000800" + "\x1b" + "001000" + "\x03";
                    else if (b == 0x03)
                        reply = "\x06";
                    if (reply != null)
                        stream.Write(Encoding.ASCII.GetBytes(reply), 0, reply.Length);
                }
            }
            catch (System.IO.IOException)
            {
                // the port was closed
            }
        }

        [Fact]
        public void Scale_SetsThePriceAndTakesTheWeight()
        {
            var listener = Device("COM92");
            var received = new StringBuilder();
            // The responder runs on its own thread so it can answer while the test thread is
            // inside the scale calls.
            var device = new Thread(() => Scale(listener, false, received));
            device.Start();
            IBilancia scale = new Aviator7000Bilancia("COM=92");
            decimal shownWeight = -1, shownAmount = -1;
            scale.WeightKgChanged += (w, a) => { shownWeight = w; shownAmount = a; };

            Assert.True(scale.OpenComunication());
            scale.PriceKg = 8.00m;
            Assert.True(scale.TakeTheWeight());
            scale.CloseComunication();
            device.Join(5000);
            listener.Stop();

            // The recorded bytes must start with the price frame, which carries the field 000800
            // for the 8.00 price set above.
            Assert.StartsWith("\x04\x02" + "01\x1b" + "000800\x1b\x03", received.ToString());
            Assert.False(scale.Error);
            Assert.Equal(1.25m, scale.WeightKg);
            Assert.Equal(10.00m, scale.Amount);
            Assert.Equal(1.25m, shownWeight);
            Assert.Equal(10.00m, shownAmount);
        }

        [Fact]
        public void Scale_ReportsANakAsAnError()
        {
            var listener = Device("COM93");
            var device = new Thread(() => Scale(listener, true, new StringBuilder()));
            device.Start();
            IBilancia scale = new Aviator7000Bilancia("COM=93");

            Assert.True(scale.OpenComunication());
            Assert.True(scale.TakeTheWeight());
            scale.CloseComunication();
            device.Join(5000);
            listener.Stop();

            Assert.True(scale.Error);
            Assert.Equal("NAK", scale.ErrorDescription);
            // After a NAK no weight is taken, so WeightKg stays 0.
            Assert.Equal(0m, scale.WeightKg);
        }

        /// <summary>A scale whose port does not open is reported, and a weighing on it fails at once instead of waiting.</summary>
        [Fact]
        public void Scale_ThatDoesNotOpenFailsAtOnce()
        {
            var listener = Device("COM94");
            // Stopping the listener at once leaves the published port with nothing listening on
            // it.
            listener.Stop(); // nothing answers on the port
            IBilancia scale = new Aviator7000Bilancia("COM=94");
            bool took = true;

            Assert.False(scale.OpenComunication());
            // A background thread cannot keep the test process alive if the weighing hangs; the
            // Join below allows it 5 seconds to return.
            var weighing = new Thread(() => { scale.PriceKg = 8.00m; took = scale.TakeTheWeight(); }) { IsBackground = true };
            weighing.Start();

            Assert.True(weighing.Join(5000));
            Assert.False(took);
            Assert.True(scale.Error);
        }
    }
}
