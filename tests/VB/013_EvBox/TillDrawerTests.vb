Imports System.Windows.Forms
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports EvBox

''' <summary>The till's cash drawer (workstation property CASH_DRAWER = key:parameters): 009's clsCashDrawerControl finds its
''' plug-in among the DLLs of the running program's folder, which under the test host is the host's folder.</summary>
<Collection("WinForms")>
Public Class TillDrawerTests

    ''' <summary>Sets this workstation's drawer and puts the plug-in's DLL where the control looks for it; returns the copy.</summary>
    Private Shared Function Cassetto(oConn As IConnection, pc As ClassiInterfaccia.ClientPC, cValore As String, cDll As String) As String
        Dim p As New clsParameters(":pID", pc.ClientID)
        p.Add(":pVAL", cValore)
        oConn.ExecuteNonQuery("delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = :pID and PROPRIETA = 'CASH_DRAWER'", New clsParameters(":pID", pc.ClientID))
        oConn.ExecuteNonQuery("insert into POSTAZIONI_PROPRIETA (IDPOSTAZIONE, PROPRIETA, VALORE) values (:pID, 'CASH_DRAWER', :pVAL)", p)
        Dim cCopy = Path.Combine(Path.GetDirectoryName(Reflection.Assembly.GetEntryAssembly.Location), Path.GetFileName(cDll))
        File.Copy(cDll, cCopy, True)
        Return cCopy
    End Function

    Private Shared Sub Togli(oConn As IConnection, pc As ClassiInterfaccia.ClientPC, cCopy As String)
        oConn.ExecuteNonQuery("delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = :pID and PROPRIETA = 'CASH_DRAWER'", New clsParameters(":pID", pc.ClientID))
        File.Delete(cCopy)
    End Sub

    ''' <summary>Apertura Cassetto in the function menu, with no printer: the IBM plug-in that ships next to the program sends
    ''' the drawer its kick (7, 26) on the drawer's serial port.</summary>
    <Fact>
    Public Sub TheMenuKicksTheDrawerThroughItsPlugIn()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = TillMenu013.Postazione(oConn)
        Dim oDevice As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        oDevice.Start()
        Environment.SetEnvironmentVariable("EV_SERIAL_COM96", "127.0.0.1:" & DirectCast(oDevice.LocalEndpoint, Net.IPEndPoint).Port)
        Dim cCopy = Cassetto(oConn, pc, "IBM_CASH_DRAWER:COM=96", Path.Combine(Path.GetDirectoryName(GetType(frmMenuFunzioni).Assembly.Location), "part.dll"))
        Try
            Assert.True(pc.Login())
            Using f = TillMenu013.Menu(oConn, pc, New SortedList, "FUNZ_SERVIZIO_APERTURA_CASSETTO")
                Assert.True(Ui012.Find(Of Control)(f, Function(b) b.Name = "btnOpenCashDrawer").Enabled)
                f.Close()
            End Using
            Assert.True(oDevice.Pending())
            Using c = oDevice.AcceptTcpClient()
                c.ReceiveTimeout = 5000
                Dim b(15) As Byte, n = 0, r = 0
                Do
                    r = c.GetStream.Read(b, n, b.Length - n)
                    n += r
                Loop While r > 0
                Assert.Equal({7, 26}, b.Take(n).Select(Function(x) CInt(x)).ToArray)
            End Using
        Finally
            oDevice.Stop()
            Togli(oConn, pc, cCopy)
            oConn.Close()
        End Try
    End Sub

    ''' <summary>The till's drawer button kicks the drawer open (after the DEMO printer's own drawer command); while it is open
    ''' a key adds nothing and EMETTI is refused, so the receipt stays as it was.</summary>
    <Fact>
    Public Sub WithTheDrawerOpenNothingIsSoldOrIssued()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        Dim cCopy = Cassetto(oConn, pc, GetType(FakeCashDrawer).FullName & ":", GetType(FakeCashDrawer).Assembly.Location)
        Dim msgs As New List(Of String)
        Dim tmr = Ui012.AnswerBoxes(DialogResult.OK, msgs)
        Try
            Dim f = Till013.Open(oConn, pc)
            Try
                Till013.PressArticleKey(f)
                CType(Till013.TillCtl(f, "btnOpenCashDrawer"), Button).PerformClick()
                Till013.PressArticleKey(f)
                Assert.Equal(2.5D, f.Documento.ImportoScontato)
                f.ExecuteBtnEMETTI()
                Till013.Pump(3)
                Assert.False(CType(Till013.TillCtl(f, "UsrModPag"), Control).Visible)
                Assert.Equal({"Cassetto Aperto." & vbCrLf & vbCrLf & "Impossibile aggiungere l'articolo allo scontrino.", "Cassetto Aperto. Impossibile Procedere."}, msgs)
            Finally
                Till013.CloseTill(f)
            End Try
        Finally
            tmr.Stop()
            Togli(oConn, pc, cCopy)
            oConn.Close()
        End Try
    End Sub

End Class
