using System;
using System.Net;
using System.Net.Sockets;
using ClassiArticolo.ClassiArticoli;
using Priradex.Data;
using Priradex.Data.oracle;
using Xunit;

namespace Tests.Part005
{
    /// <summary>
    /// The IBM cash drawer plug-in as the till loads it (009's clsCashDrawerControl finds it among the
    /// program folder's DLLs by the key in the workstation's CASH_DRAWER property); its serial port is
    /// served over TCP (EV_SERIAL_COMn, stubs/SerialPorts) and the test plays the drawer.
    /// </summary>
    public class CashDrawerTests
    {
        const long IdPostazione = 9005;

        [Fact]
        public void TheDrawerIsKickedThroughThePlugIn()
        {
            var conn = new CConnectionOracle();
            conn.Open("user=evolution;password=evolution;data source=evolution");
            var pars = new clsParameters(":pID", IdPostazione);
            conn.ExecuteNonQuery("delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = :pID", pars, false);
            conn.ExecuteNonQuery("delete from POSTAZIONI where IDPOSTAZIONE = :pID", pars, false);
            conn.ExecuteNonQuery("insert into POSTAZIONI (IDPOSTAZIONE, DESCR, STRINGID, TIPO, IDZONA) values (:pID, 'Cassa 005', 'CASSA005', 0, 0)", pars, false);
            conn.ExecuteNonQuery("insert into POSTAZIONI_PROPRIETA (IDPOSTAZIONE, PROPRIETA, VALORE) values (:pID, 'CASH_DRAWER', 'IBM_CASH_DRAWER:COM=95;BAUDRATE=9600;PARITY=None')", pars, false);
            conn.ExecuteNonQuery("commit", false);

            var drawerPort = new TcpListener(IPAddress.Loopback, 0);
            drawerPort.Start();
            Environment.SetEnvironmentVariable("EV_SERIAL_COM95", "127.0.0.1:" + ((IPEndPoint)drawerPort.LocalEndpoint).Port);
            var drawer = new clsCashDrawerControl(new ClassiInterfaccia.ClientPC(conn, IdPostazione), conn);
            Assert.True(drawer.Enabled);
            Assert.True(drawer.Open());
            using (var device = drawerPort.AcceptTcpClient())
            {
                var kick = new byte[3];
                int n = 0, r;
                while ((r = device.GetStream().Read(kick, n, kick.Length - n)) > 0)
                    n += r;
                Assert.Equal(new byte[] { 7, 26 }, new[] { kick[0], kick[1] });
                Assert.Equal(2, n);
            }
            Assert.False(drawer.IsOpen());

            // no device on the port: the plug-in reports the failure
            drawerPort.Stop();
            var plugIn = new IBM_CASH_DRAWER();
            Assert.True(plugIn.Init(conn, IdPostazione));
            Assert.False(plugIn.Open());
            Assert.IsType<SocketException>(plugIn.ErrorException());
            conn.Close();
        }
    }
}
