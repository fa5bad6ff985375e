' Drives the offline inventory sectors screen and the article property names screen against the
' database. Buttons are clicked through Press, and message boxes are answered with OK by a timer
' from Ui012.AnswerBoxes, which also collects their texts. Each test clears its own rows first,
' then repeats the same add twice so that the second attempt meets the duplicate check. Finally it
' stops the timer and checks the stored rows and the collected messages.
Imports System.Windows.Forms
Imports Priradex.Data
Imports MelnoTia

''' <summary>The manager's coding screens: offline inventory sectors and article property names.</summary>
<Collection("WinForms")>
Public Class AnagraficheArticoliTests

    ''' <summary>
    ''' Clicks the box button named cButton, then lets Windows Forms process the messages the click
    ''' queued, so the screen has settled before the next field is set.
    ''' </summary>
    Private Shared Sub Press(f As Form, cButton As String)
        Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(b) b.Name = cButton).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>Three numbered sectors are added; asking for them again is refused as duplicate.</summary>
    <Fact>
    Public Sub NumberedSectorsAreAddedOnce()
        Dim oConn As IConnection = Db009.OpenChecked()
        ' Clears sectors left by earlier runs, so the first pass adds CORSIA 1 to 3 and only the
        ' second pass meets the duplicate check.
        oConn.ExecuteNonQuery("delete from SETTORI_INVENTARIO where DESCR like 'CORSIA%'")
        Dim msgs As New List(Of String)
        Dim tmr = Ui012.AnswerBoxes(DialogResult.OK, msgs)
        Using f As New frmEditSettoriInventarioOffline(oConn)
            f.Show()
            Application.DoEvents()
            ' Two identical requests for three sectors: the first stores CORSIA 1, 2 and 3, the
            ' second asks for the same names and must be refused, so the count below stays 3
            ' rather than 6.
            For i = 1 To 2
                Press(f, "btnADD")
                Ui012.Find(Of TextBox)(f, Function(t) t.Name = "txtPrefisso").Text = "CORSIA"
                Ui012.Find(Of NumericUpDown)(f, Function(n) n.Name = "numQTA").Value = 3
                Press(f, "btnSAVE_ADD")
            Next
        End Using
        ' The timer is stopped only after the form is disposed, so boxes raised while it closes
        ' are still answered.
        tmr.Stop()
        ' 3D makes the expected value a Decimal, the type it is compared with as the count comes
        ' back from the query.
        Assert.Equal(3D, Db009.Scalar(oConn, "select count(*) from SETTORI_INVENTARIO where DESCR in ('CORSIA 1', 'CORSIA 2', 'CORSIA 3')"))
        Assert.Contains("duplicato", String.Join("|", msgs))
        oConn.Close()
    End Sub

    ''' <summary>Sectors numbered "Solo PARI" from 5, four asked (5 to 8): only the even numbers are added.</summary>
    <Fact>
    Public Sub EvenOnlySectorsSkipTheOddNumbers()
        Dim oConn As IConnection = Db009.OpenChecked()
        oConn.ExecuteNonQuery("delete from SETTORI_INVENTARIO where DESCR like 'SCAFFALE%'")
        Dim tmr = Ui012.AnswerBoxes(DialogResult.OK)
        Using f As New frmEditSettoriInventarioOffline(oConn)
            f.Show()
            Application.DoEvents()
            Press(f, "btnADD")
            Ui012.Find(Of TextBox)(f, Function(t) t.Name = "txtPrefisso").Text = "SCAFFALE"
            Ui012.Find(Of NumericUpDown)(f, Function(n) n.Name = "numQTA").Value = 4
            ' Start 5 and quantity 4 cover 5, 6, 7 and 8; with radioPARI only 6 and 8 are added,
            ' hence the two names expected below.
            Ui012.Find(Of NumericUpDown)(f, Function(n) n.Name = "numInizio").Value = 5
            Ui012.Find(Of RadioButton)(f, Function(r) r.Name = "radioPARI").Checked = True
            Press(f, "btnSAVE_ADD")
        End Using
        tmr.Stop()
        ' LISTAGG joins the descriptions in order, so any extra sector, an odd one included,
        ' changes the string.
        Assert.Equal("SCAFFALE 6,SCAFFALE 8", CStr(Db009.Scalar(oConn, "select LISTAGG(DESCR, ',') WITHIN GROUP (ORDER BY DESCR) from SETTORI_INVENTARIO where DESCR like 'SCAFFALE%'")))
        oConn.ExecuteNonQuery("delete from SETTORI_INVENTARIO where DESCR like 'SCAFFALE%'")
        oConn.Close()
    End Sub

    ''' <summary>A property name of a data type is added for the articles; the same name again is refused.</summary>
    <Fact>
    Public Sub PropertyNameIsAddedOnce()
        Dim oConn As IConnection = Db009.OpenChecked()
        oConn.ExecuteNonQuery("delete from NOMI_PROPRIETA_ARTICOLI where DESCR = 'GRADAZIONE'")
        Dim msgs As New List(Of String)
        Dim tmr = Ui012.AnswerBoxes(DialogResult.OK, msgs)
        Using f As New frmNomiProprieta(oConn, "ARTICOLI")
            f.Show()
            Application.DoEvents()
            For i = 1 To 2
                Press(f, "btnNEW")
                Ui012.Find(Of TextBox)(f, Function(t) t.Name = "txtDescr").Text = "GRADAZIONE"
                Ui012.Find(Of TextBox)(f, Function(t) t.Name = "txtColonna").Text = "GRADAZIONE"
                Dim cmb = Ui012.Find(Of ComboBox)(f, Function(c) c.Name = "cmbTipoDato")
                ' Picks the data type whose item Id is 22, the value the query below expects to
                ' find stored in IDTIPO_DATO.
                cmb.SelectedItem = cmb.Items.Cast(Of ClassiInterfaccia.clsItemComboStandard).First(Function(x) CLng(x.Id) = 22)
                Press(f, "btnSAVE")
            Next
        End Using
        tmr.Stop()
        Assert.Equal(22D, Db009.Scalar(oConn, "select IDTIPO_DATO from NOMI_PROPRIETA_ARTICOLI where DESCR = 'GRADAZIONE'"))
        Assert.Contains("duplicato", String.Join("|", msgs))
        oConn.Close()
    End Sub

End Class
