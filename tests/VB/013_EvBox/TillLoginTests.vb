Imports System.Windows.Forms
Imports Priradex.Data

''' <summary>The till's operator login (EvBox.frmLoginUser, as mdlMainBox opens it with LOGIN_OPERATORE) on this
''' workstation: by login and password, and by PIN when the workstation's TIPO_ACCESSO is PIN. Operator 9150.</summary>
<Collection("WinForms")>
Public Class TillLoginTests

    Private Shared Function Setup(oConn As IConnection, cTipoAccesso As String) As ClassiInterfaccia.ClientPC
        Dim pc = Till013.NewPc(oConn)
        Assert.True(pc.Login())
        Dim p As New clsParameters(":pID", pc.ClientID)
        oConn.ExecuteNonQuery("delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = :pID and PROPRIETA in ('TIPO_ACCESSO', 'RICHIEDI_SEMPRE_PASSWORD')", p)
        If cTipoAccesso <> "" Then
            p.Add(":pVAL", cTipoAccesso)
            oConn.ExecuteNonQuery("insert into POSTAZIONI_PROPRIETA (IDPOSTAZIONE, PROPRIETA, VALORE) values (:pID, 'TIPO_ACCESSO', :pVAL)", p)
        End If
        oConn.ExecuteNonQuery("delete from OPERATORI where IDOPERATORE = 9150")
        oConn.ExecuteNonQuery("insert into OPERATORI (IDOPERATORE, LOGIN, PASSWORD, NOME, COGNOME, IDSTATO_RIGA) values (9150, 'cassa013', 'segreta', 'Mario', 'Cassa', 0)")
        pc = Till013.NewPc(oConn)
        Assert.True(pc.Login())
        Return pc
    End Function

    Private Shared Function Login(f As EvBox.frmLoginUser) As DialogResult
        Ui012.Invoke(f, "btnOK_Click", Nothing, Nothing)
        Till013.Pump(2)
        Return f.DialogResult
    End Function

    ''' <summary>A wrong password is refused on the form; the right one logs the operator in.</summary>
    <Fact>
    Public Sub PasswordLogin()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Setup(oConn, "")
        Using f As New EvBox.frmLoginUser(oConn, pc, 0, "")
            f.Show()
            Ui012.Invoke(f, "OnActivated", EventArgs.Empty)
            CType(Till013.TillCtl(f, "txtLOGIN"), TextBox).Text = "cassa013"
            CType(Till013.TillCtl(f, "txtPASSWORD"), TextBox).Text = "sbagliata"
            Assert.Equal(DialogResult.None, Login(f))
            Assert.Equal("Accesso negato.", CType(Till013.TillCtl(f, "lblHelp"), Control).Text)
            CType(Till013.TillCtl(f, "txtPASSWORD"), TextBox).Text = "segreta"
            Assert.Equal(DialogResult.OK, Login(f))
            Assert.Equal(9150L, f.Operatore.IdOperatore)
        End Using
        oConn.Close()
    End Sub

    ''' <summary>With TIPO_ACCESSO PIN the code panel is shown and the operator's PIN (PIN_OPERATORI, as the
    ''' operators' manager creates it) logs in; an unknown PIN does not.</summary>
    <Fact>
    Public Sub PinLogin()
        Dim oConn As IConnection = Db009.OpenChecked()
        ClasseOperatore.clsOperatore.CheckDatabase(oConn, True)
        Dim pc = Setup(oConn, "PIN")
        oConn.ExecuteNonQuery("delete from PIN_OPERATORI where IDOPERATORE = 9150 or PIN = '90139'")
        oConn.ExecuteNonQuery("insert into PIN_OPERATORI (IDOPERATORE, PIN, DATA_INS) values (9150, '90139', SYSDATE)")
        Try
            Using f As New EvBox.frmLoginUser(oConn, pc, 0, "")
                f.Show()
                Ui012.Invoke(f, "OnActivated", EventArgs.Empty)
                Assert.True(CType(Till013.TillCtl(f, "pnlTipoAccesso"), Control).Visible)
                CType(Till013.TillCtl(f, "txtTipoAccesso"), TextBox).Text = "11111"
                Assert.Equal(DialogResult.None, Login(f))
                CType(Till013.TillCtl(f, "txtTipoAccesso"), TextBox).Text = "90139"
                Assert.Equal(DialogResult.OK, Login(f))
                Assert.Equal(9150L, f.Operatore.IdOperatore)
            End Using
        Finally
            oConn.ExecuteNonQuery("delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = :pID and PROPRIETA = 'TIPO_ACCESSO'", New clsParameters(":pID", pc.ClientID))
        End Try
        oConn.Close()
    End Sub

    ''' <summary>For an operation (STORNO_CASSA_BAR, as the till asks it), a PIN whose operator may not do it is
    ''' refused on the form, and the PIN of an operator who may (admin, group with ALL), typed next on the same
    ''' form, authorises it.</summary>
    <Fact>
    Public Sub SecondOperatorsPinAuthorisesAfterARefusedOne()
        Dim oConn As IConnection = Db009.OpenChecked()
        ClasseOperatore.clsOperatore.CheckDatabase(oConn, True)
        Dim pc = Setup(oConn, "PIN")
        If Db009.Scalar(oConn, "select IDOPERAZIONE from OPERAZIONI where IDOPERAZIONE = 'STORNO_CASSA_BAR'") Is Nothing Then
            oConn.ExecuteNonQuery("insert into OPERAZIONI (IDOPERAZIONE, DESCRIZIONE) values ('STORNO_CASSA_BAR', 'Storno cassa bar')")
        End If
        oConn.ExecuteNonQuery("delete from PIN_OPERATORI where IDOPERATORE = 9150 or PIN in ('90139', '90140')")
        oConn.ExecuteNonQuery("insert into PIN_OPERATORI (IDOPERATORE, PIN, DATA_INS) values (9150, '90139', SYSDATE)")
        oConn.ExecuteNonQuery("insert into PIN_OPERATORI (IDOPERATORE, PIN, DATA_INS) values (1, '90140', SYSDATE)")
        Try
            Using f As New EvBox.frmLoginUser(oConn, pc, 0, "STORNO_CASSA_BAR")
                f.Show()
                Ui012.Invoke(f, "OnActivated", EventArgs.Empty)
                CType(Till013.TillCtl(f, "txtTipoAccesso"), TextBox).Text = "90139"
                Assert.Equal(DialogResult.None, Login(f))
                Assert.Equal("Operazione non consentita.", CType(Till013.TillCtl(f, "lblHelp"), Control).Text)
                CType(Till013.TillCtl(f, "txtTipoAccesso"), TextBox).Text = "90140"
                Assert.Equal(DialogResult.OK, Login(f))
                Assert.Equal(1L, f.Operatore.IdOperatore)
            End Using
        Finally
            oConn.ExecuteNonQuery("delete from PIN_OPERATORI where PIN = '90140'")
            oConn.ExecuteNonQuery("delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = :pID and PROPRIETA = 'TIPO_ACCESSO'", New clsParameters(":pID", pc.ClientID))
        End Try
        oConn.Close()
    End Sub

    ''' <summary>A typo in the login ("casca013") is mended on the on-screen keyboard: the wrong "c" selected and the
    ''' key "s" pressed give "cassa013", and the operator logs in.</summary>
    <Fact>
    Public Sub KeyReplacesOnlyTheSelectedText()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Setup(oConn, "")
        Using f As New EvBox.frmLoginUser(oConn, pc, 0, "")
            f.Show()
            Ui012.Invoke(f, "OnActivated", EventArgs.Empty)
            Dim txtLogin = CType(Till013.TillCtl(f, "txtLOGIN"), TextBox)
            txtLogin.Text = "casca013"
            Ui012.Invoke(f, "txtLOGIN_GotFocus", txtLogin, EventArgs.Empty)
            txtLogin.Select(3, 1)
            Dim k = Ui012.Find(Of ClassiInterfaccia.usrTasto)(f, Function(x) x.ValueChar = "s")
            Ui012.Invoke(k, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            Assert.Equal("cassa013", txtLogin.Text)
            CType(Till013.TillCtl(f, "txtPASSWORD"), TextBox).Text = "segreta"
            Assert.Equal(DialogResult.OK, Login(f))
        End Using
        oConn.Close()
    End Sub

End Class
