' Exercises frmLayoutTagliValuta on a test currency XTS. Each test clears leftover XTS rows,
' inserts the currency and its IMMAGINI_VALUTA rows on a separate connection, then drives the form
' through SettingsTests.Drive and checks sizes, positions or LAYOUT_TAGLI_VALUTA rows. PickXts
' must run first in each drive so the XTS pieces are on the panel before Taglio looks them up.
' Each drive deletes the XTS rows at its end, and the messages Drive collects must stay empty.
Imports System.Windows.Forms
Imports Priradex.Data

''' <summary>017's cash denomination layout (frmLayoutTagliValuta, from the settings): positions saved, read back, reset.</summary>
<Collection("DralaVex")>
Public Class CashLayoutTests

    ''' <summary>
    ''' Matches the PictureBox whose Tag equals the value text exactly, such as "0.5";
    ''' String.Equals(Object) is False for a Nothing or non-string Tag, so untagged pictures are
    ''' passed over.
    ''' </summary>
    Private Shared Function Taglio(f As Form, cValore As String) As PictureBox
        Return Ui012.Find(Of PictureBox)(SettingsTests.Ctl(Of Panel)(f, "pnlLayout"), Function(p) cValore.Equals(p.Tag))
    End Function

    Private Shared Sub PickXts(f As Form)
        Dim cmb = SettingsTests.Ctl(Of ComboBox)(f, "cmbValuta")
        ' First throws if XTS is not among the combo items, as happens when the seed rows are
        ' missing.
        cmb.SelectedItem = cmb.Items.Cast(Of ClassiInterfaccia.clsItemComboStandard).First(Function(i) i.Id.ToString = "XTS")
    End Sub

    <Fact> Public Sub LayoutSavesPositionsAndAutoResets()
        Dim oSeed = Db009.OpenChecked()
        ' Layout and image rows go before the currency row, so a leftover XTS from an earlier run
        ' is removed whole before it is inserted again.
        For Each cSql In {"delete from LAYOUT_TAGLI_VALUTA where IDVALUTA = 'XTS'", "delete from IMMAGINI_VALUTA where IDVALUTA = 'XTS'",
                          "delete from VALUTA where IDVALUTA = 'XTS'",
                          "insert into VALUTA (IDVALUTA, DESCR, SIMBOLO, ARROTONDAMENTO, CAMBIO_FISSO) values ('XTS', 'PROVA', 'X', 2, 1)",
                          "insert into IMMAGINI_VALUTA (IDVALUTA, VALORE, TIPO) values ('XTS', 5, 'B')",
                          "insert into IMMAGINI_VALUTA (IDVALUTA, VALORE, TIPO) values ('XTS', 0.5, 'C')"}
            oSeed.ExecuteNonQuery(cSql)
        Next
        oSeed.Close()
        Dim msgs = SettingsTests.Drive(Function(c) New DralaVex.frmLayoutTagliValuta(c),
            Sub(f, c)
                PickXts(f)
                ' Default sizes before any layout exists: the B-type 5 piece is 200x100, the
                ' C-type 0.5 piece 100x100.
                Assert.Equal(New Drawing.Size(200, 100), Taglio(f, "5").Size)
                Assert.Equal(New Drawing.Size(100, 100), Taglio(f, "0.5").Size)
                Taglio(f, "5").Location = New Drawing.Point(40, 260)
                Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(b) b.Name = "btnOK").PerformClick()
                ' OK stores one row per denomination, two here, even though only the 5 piece was
                ' moved.
                Assert.Equal(2, CInt(Db009.Scalar(c, "select count(*) from LAYOUT_TAGLI_VALUTA where IDVALUTA = 'XTS'")))
            End Sub)
        ' saved again: the rows now exist and are updated (set left = ...)
        msgs.AddRange(SettingsTests.Drive(Function(c) New DralaVex.frmLayoutTagliValuta(c),
            Sub(f, c)
                PickXts(f)
                ' A new form instance reads the saved position back from LAYOUT_TAGLI_VALUTA.
                Assert.Equal(New Drawing.Point(40, 260), Taglio(f, "5").Location)
                Taglio(f, "5").Location = New Drawing.Point(70, 300)
                Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(b) b.Name = "btnOK").PerformClick()
                ' The column is quoted as "LEFT" here while TOP is not; Assert.Equal compares
                ' against 70D and 300D, so Scalar must return Decimal values to pass.
                Assert.Equal(70D, Db009.Scalar(c, "select ""LEFT"" from LAYOUT_TAGLI_VALUTA where IDVALUTA = 'XTS' and VALORE = 5"))
                Assert.Equal(300D, Db009.Scalar(c, "select TOP from LAYOUT_TAGLI_VALUTA where IDVALUTA = 'XTS' and VALORE = 5"))
                ' btnAuto removes every saved XTS position, leaving zero rows.
                Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(b) b.Name = "btnAuto").PerformClick()
                Assert.Equal(0, CInt(Db009.Scalar(c, "select count(*) from LAYOUT_TAGLI_VALUTA where IDVALUTA = 'XTS'")))
                ' Cleanup runs inside the drive on the form's connection; the layout rows are
                ' already gone after btnAuto.
                c.ExecuteNonQuery("delete from IMMAGINI_VALUTA where IDVALUTA = 'XTS'")
                c.ExecuteNonQuery("delete from VALUTA where IDVALUTA = 'XTS'")
            End Sub))
        Assert.Empty(msgs)
    End Sub

    <Fact> Public Sub APieceDraggedKeepsThePointItWasGrabbedBy()
        Dim oSeed = Db009.OpenChecked()
        For Each cSql In {"delete from LAYOUT_TAGLI_VALUTA where IDVALUTA = 'XTS'", "delete from IMMAGINI_VALUTA where IDVALUTA = 'XTS'",
                          "delete from VALUTA where IDVALUTA = 'XTS'",
                          "insert into VALUTA (IDVALUTA, DESCR, SIMBOLO, ARROTONDAMENTO, CAMBIO_FISSO) values ('XTS', 'PROVA', 'X', 2, 1)",
                          "insert into IMMAGINI_VALUTA (IDVALUTA, VALORE, TIPO) values ('XTS', 5, 'B')"}
            oSeed.ExecuteNonQuery(cSql)
        Next
        oSeed.Close()
        Dim msgs = SettingsTests.Drive(Function(c) New DralaVex.frmLayoutTagliValuta(c),
            Sub(f, c)
                PickXts(f)
                ' Grid off, so the dragged position is not rounded to a step.
                SettingsTests.Ctl(Of CheckBox)(f, "chkGrid").Checked = False
                Dim pct = Taglio(f, "5")
                pct.Location = New Drawing.Point(100, 100)
                ' grabbed at (50,50) inside the 200x100 note, then the pointer goes 20 right and 10 down
                Ui012.Invoke(f, "CaptureMouseMoveTaglio", pct, New MouseEventArgs(MouseButtons.Left, 0, 50, 50, 0))
                Ui012.Invoke(f, "CaptureMouseMoveTaglio", pct, New MouseEventArgs(MouseButtons.Left, 0, 70, 60, 0))
                ' From (100, 100) plus the pointer's change (70-50, 60-50) the piece lands on
                ' (120, 110), keeping the grab point under the pointer.
                Assert.Equal(New Drawing.Point(120, 110), pct.Location)
                Ui012.Invoke(f, "CaptureMouseUpTaglio", pct, New MouseEventArgs(MouseButtons.Left, 0, 70, 60, 0))
                c.ExecuteNonQuery("delete from IMMAGINI_VALUTA where IDVALUTA = 'XTS'")
                c.ExecuteNonQuery("delete from VALUTA where IDVALUTA = 'XTS'")
            End Sub)
        Assert.Empty(msgs)
    End Sub

    <Fact> Public Sub APieceResizedOnTheGridSnapsToTheNearestStep()
        Dim oSeed = Db009.OpenChecked()
        For Each cSql In {"delete from LAYOUT_TAGLI_VALUTA where IDVALUTA = 'XTS'", "delete from IMMAGINI_VALUTA where IDVALUTA = 'XTS'",
                          "delete from VALUTA where IDVALUTA = 'XTS'",
                          "insert into VALUTA (IDVALUTA, DESCR, SIMBOLO, ARROTONDAMENTO, CAMBIO_FISSO) values ('XTS', 'PROVA', 'X', 2, 1)",
                          "insert into IMMAGINI_VALUTA (IDVALUTA, VALORE, TIPO) values ('XTS', 5, 'B')"}
            oSeed.ExecuteNonQuery(cSql)
        Next
        oSeed.Close()
        Dim msgs = SettingsTests.Drive(Function(c) New DralaVex.frmLayoutTagliValuta(c),
            Sub(f, c)
                PickXts(f)
                SettingsTests.Ctl(Of CheckBox)(f, "chkGrid").Checked = True
                ' Grid on with a step of 10 taken from the track bar.
                SettingsTests.Ctl(Of TrackBar)(f, "TrackBarGrid").Value = 10
                Dim pct = Taglio(f, "5")
                ' the 200x100 note grabbed on its bottom edge and pulled 17 down: 117 is nearest to 120 on a step of 10
                Ui012.Invoke(f, "CaptureMouseMoveTaglio", pct, New MouseEventArgs(MouseButtons.Left, 0, 50, 95, 0))
                Ui012.Invoke(f, "CaptureMouseMoveTaglio", pct, New MouseEventArgs(MouseButtons.Left, 0, 50, 112, 0))
                Ui012.Invoke(f, "CaptureMouseUpTaglio", pct, New MouseEventArgs(MouseButtons.Left, 0, 50, 112, 0))
                ' Only the height changes, 100 + (112 - 95) = 117 snapped to 120, while the width
                ' stays 200; the size is checked after the mouse-up call.
                Assert.Equal(New Drawing.Size(200, 120), pct.Size)
                c.ExecuteNonQuery("delete from IMMAGINI_VALUTA where IDVALUTA = 'XTS'")
                c.ExecuteNonQuery("delete from VALUTA where IDVALUTA = 'XTS'")
            End Sub)
        Assert.Empty(msgs)
    End Sub
End Class
