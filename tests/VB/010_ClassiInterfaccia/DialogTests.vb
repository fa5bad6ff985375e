' Exercises the interface controls on a real X display. Each test builds a form or control, shows
' it and reads back what it produced. Modal calls such as BoxMsgBox.Message and
' frmEvInputBox.GetInputValue do not return until their dialog closes, so each one comes after a
' Db008.WhenShown registration. That callback clicks a button or closes the form, and its choice
' is what the modal call returns. Keyboard tests first mark their host form active through
' ActivateWithoutWindowManager, then raise the protected OnClick or OnMouseDown of a key by
' reflection and check the text box or the raised event.
Imports System.Drawing
Imports System.Windows.Forms
Imports ClassiInterfaccia

''' <summary>
''' 010's screens under Xvfb: the base form, the message and menu boxes, the wait, progress and
''' input dialogs and the on-screen keyboard. A timer answers each modal dialog as a user would.
''' </summary>
<Collection("WinForms")>
Public Class DialogTests

    ''' <summary>
    ''' Bindings into libX11, used only by ActivateWithoutWindowManager; they need the process to
    ''' reach an X display.
    ''' </summary>
    Private Declare Function XOpenDisplay Lib "libX11" (name As IntPtr) As IntPtr
    Private Declare Function XDefaultRootWindow Lib "libX11" (display As IntPtr) As IntPtr
    Private Declare Function XInternAtom Lib "libX11" (display As IntPtr, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> name As String, onlyIfExists As Boolean) As IntPtr
    Private Declare Function XChangeProperty Lib "libX11" (display As IntPtr, window As IntPtr, prop As IntPtr, type As IntPtr, format As Integer, mode As Integer, ByRef data As IntPtr, count As Integer) As Integer
    Private Declare Function XCloseDisplay Lib "libX11" (display As IntPtr) As Integer

    ''' <summary>
    ''' Xvfb runs no window manager, so no form becomes active and SendKeys (which types into the
    ''' active form) has no target: the root window is told the form is active, as a window
    ''' manager would tell it.
    ''' </summary>
    Private Shared Sub ActivateWithoutWindowManager(f As Form)
        ' A null name opens the display named by the environment, the same one the forms are shown
        ' on.
        Dim display = XOpenDisplay(IntPtr.Zero)
        ' The root window's _NET_ACTIVE_WINDOW property is given one 32-bit item, the form's
        ' handle, which exists because the caller has already shown the form.
        XChangeProperty(display, XDefaultRootWindow(display), XInternAtom(display, "_NET_ACTIVE_WINDOW", False), New IntPtr(33), 32, 0, f.Handle, 1)
        ' Closing the connection flushes the request to the server; DoEvents then lets WinForms
        ' handle the activation before the caller focuses the text box.
        XCloseDisplay(display)
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub BaseFormShowsItsTitleInTheHeader()
        ' The header's caption and control-box state come from TextForm and ButtonsFormEnabled,
        ' both set before Show so the header is built with them.
        Using f As New frmBaseInstance
            f.TextForm = "Anagrafica"
            f.ButtonsFormEnabled = False
            f.Show()
            Application.DoEvents()
            ' The predicate accepts any panel, so the first clsPanelTopForm found is taken as the
            ' header.
            Dim header = Ui012.Find(Of clsPanelTopForm)(f, Function(p) True)
            Assert.Equal("Anagrafica", header.TextCaption)
            Assert.False(header.ControlBoxButtonEnabled)
            Assert.True(f.HeaderVisible)
        End Using
    End Sub

    <Fact>
    Public Sub MessageReturnsThePressedButton()
        ' The answer is registered before Message because Message blocks until the dialog closes;
        ' clicking the visible button captioned &No must make Message return MsgBoxResult.No.
        Db008.WhenShown(Of frmMsgBoxInternal)(Sub(f) Ui012.Find(Of clsBoxButton)(f, Function(b) b.Visible AndAlso b.Text = "&No").PerformClick())
        Assert.Equal(MsgBoxResult.No, BoxMsgBox.Message("Eliminare la riga?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter))
        ' With the Information style the box has an OK button, found here by its DialogResult
        ' rather than by its caption.
        Db008.WhenShown(Of frmMsgBoxInternal)(Sub(f) Ui012.Find(Of clsBoxButton)(f, Function(b) b.Visible AndAlso b.DialogResult = DialogResult.OK).PerformClick())
        Assert.Equal(MsgBoxResult.Ok, BoxMsgBox.Message(False, "Fatto", MsgBoxStyle.Information, Color.Black, Color.Red))
    End Sub

    <Fact>
    Public Sub MessageFocusesTheDefaultButton()
        ' The focused button answers, as Enter would.
        Dim press = Sub(f As frmMsgBoxInternal)
                        ' No key is sent: whichever button holds focus when the dialog appears is
                        ' clicked, so the result shows which default button got focus; with no
                        ' focused button the dialog is closed instead, which would not give the
                        ' expected answer.
                        If TypeOf f.ActiveControl Is clsBoxButton Then DirectCast(f.ActiveControl, clsBoxButton).PerformClick() Else f.Close()
                    End Sub
        Db008.WhenShown(Of frmMsgBoxInternal)(press)
        ' DefaultButton2 on Yes/No must focus No, the second button.
        Assert.Equal(MsgBoxResult.No, BoxMsgBox.Message("Eliminare la riga?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2))
        Db008.WhenShown(Of frmMsgBoxInternal)(press)
        ' DefaultButton3 on Yes/No/Cancel must focus Cancel, the third button.
        Assert.Equal(MsgBoxResult.Cancel, BoxMsgBox.Message("Salvare?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.DefaultButton3))
    End Sub

    <Fact>
    Public Sub MenuReturnsTheChosenOptionResult()
        ' Each option pairs the caption shown on its button with the result string returned when
        ' that button is chosen.
        Dim options As New Collection From {New frmBoxMenu.BoxMsgBoxOptionMenu("Prima", "A"), New frmBoxMenu.BoxMsgBoxOptionMenu("Seconda", "B")}
        ' Clicking the button captioned Seconda must return its result B, not its caption.
        Db008.WhenShown(Of frmBoxMenu)(Sub(f) Ui012.Find(Of clsBoxButton)(f, Function(b) b.Text = "Seconda").PerformClick())
        Assert.Equal("B", BoxMsgBox.MessageMenuFreeResult("Menu", "Scegliere", options, True, New Font("Tahoma", 12)))
        ' Closing the menu without a choice must make this overload return an empty string.
        Db008.WhenShown(Of frmBoxMenu)(Sub(f) f.Close())
        Assert.Equal("", BoxMsgBox.MessageMenuFreeResult(False, "Menu", "Scegliere", options))
    End Sub

    <Fact>
    Public Sub WaitProgressAndInputDialogsOpen()
        ' frmWaitMessage is shown modeless, so Show returns at once, and CloseWait must dispose
        ' it, as IsDisposed then checks.
        Dim wait As New frmWaitMessage With {.Title = "Attendere", .Message = "Caricamento"}
        wait.Show()
        Assert.Equal("Caricamento", wait.Message)
        wait.CloseWait()
        Assert.True(wait.IsDisposed)
        Using progress As New frmProgressBar
            ' The hourglass image is applied before Show; only the presence of InfoImage
            ' afterwards is checked.
            progress.ApplyHourglassImage()
            progress.Show()
            Assert.NotNull(progress.InfoImage)
        End Using
        ' OK on the input box returns the default value unchanged, decimal comma included.
        Db008.WhenShown(Of frmEvInputBox)(Sub(f) Ui012.Find(Of clsBoxButton)(f, Function(b) b.DialogResult = DialogResult.OK).PerformClick())
        Assert.Equal("12,50", frmEvInputBox.GetInputValue("Prezzo", "Nuovo prezzo", "12,50", False))
    End Sub

    <Fact>
    Public Sub KeyboardTypesOnlyTheKeysOfItsMask()
        Using f As New Form, kb As New usrStandardKeyboard, txt As New TextBox
            f.Controls.Add(kb)
            f.Controls.Add(txt)
            f.Show()
            ActivateWithoutWindowManager(f)
            ' The IntNumber mask disables letter keys but keeps digit keys enabled, including the
            ' double zero.
            kb.Mask = usrStandardKeyboard.EnumMaskKeyboard.IntNumber
            Dim key = Function(v As String) Ui012.Find(Of clsTastoStandard)(kb, Function(k) k.Value = v)
            Assert.False(key("a").Enabled)
            Assert.True(key("00").Enabled)
            ' The text box takes focus so the key's click types into it and not into the keyboard.
            txt.Focus()
            ' OnClick is protected, so it is invoked by reflection on the key whose Value is 7,
            ' standing in for a click without a real pointer.
            GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(key("7"), {EventArgs.Empty})
            ' DoEvents lets the typed key reach the text box before its text is read.
            Application.DoEvents()
            Assert.Equal("7", txt.Text)
        End Using
    End Sub

    <Fact>
    Public Sub KeyboardTypesTheKeysOwnCharacterOnceAltGrIsReleased()
        Using f As New Form, kb As New usrStandardKeyboard, txt As New TextBox
            f.Controls.Add(kb)
            f.Controls.Add(txt)
            f.Show()
            ActivateWithoutWindowManager(f)
            Dim key = Function(cName As String) Ui012.Find(Of clsTastoStandard)(kb, Function(k) k.Name = cName)
            ' A press is a left mouse down at (5,5) followed by a click, both raised by
            ' reflection; the checks below show each press on AltGr toggles it.
            Dim press = Sub(k As clsTastoStandard)
                            GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(k, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
                            GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(k, {EventArgs.Empty})
                        End Sub
            ' AltGr on, then off again
            press(key("btnAltGr"))
            ' While AltGr is on, the plus key shows its alternate character.
            Assert.Equal("]", key("btnPLUS").Value)
            press(key("btnAltGr"))
            Assert.Equal("+", key("btnPLUS").Value)
            ' AltGr on, then Caps, which takes AltGr off
            press(key("btnAltGr"))
            ' Caps pressed while AltGr is on must switch AltGr off, so the plus key no longer
            ' shows the AltGr character.
            press(key("btnUPPER"))
            Assert.False(key("btnAltGr").Checked)
            Assert.NotEqual("]", key("btnPLUS").Value)
        End Using
    End Sub

    <Fact>
    Public Sub KeyboardReportsTheDeleteAndBackspaceKeysAsThemselves()
        Using f As New Form, kb As New usrStandardKeyboard, txt As New TextBox
            f.Controls.Add(kb)
            f.Controls.Add(txt)
            f.Show()
            ActivateWithoutWindowManager(f)
            txt.Focus()
            Dim nPressed As New List(Of Keys)
            ' Each key code the keyboard reports is recorded in the order it arrives.
            AddHandler kb.ButtonPressed, Sub(e) nPressed.Add(e.KeyCode)
            For Each cName In {"btnCANC", "btnBACKSPACE"}
                GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Ui012.Find(Of clsTastoStandard)(kb, Function(k) k.Name = cName), {EventArgs.Empty})
            Next
            ' CANC must be reported as Delete and BACKSPACE as Back, in the order they were
            ' clicked.
            Assert.Equal({Keys.Delete, Keys.Back}, nPressed.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub GridMergesAndSplitsSelectedCells()
        Using grid As New clsGrid
            For nRow = 1 To 2
                For nCol = 1 To 2
                    ' Four single cells make a 2×2 grid; each covers one row and one column, so
                    ' MinRow equals MaxRow and MinCol equals MaxCol.
                    grid.Controls.Add(New clsCell With {.MinRow = nRow, .MaxRow = nRow, .MinCol = nCol, .MaxCol = nCol})
                Next
            Next
            ' The selected corners (1,1) and (2,2) have the whole grid as their bounding box, so
            ' the union takes all four cells, not just the two selected.
            grid.GetCell(1, 1).IsSelected = True
            grid.GetCell(2, 2).IsSelected = True
            grid.UnionSelected()
            ' After the merge any position in rows 1–2 and columns 1–2 finds the same cell; (2,1)
            ' was never selected yet lies inside it.
            Dim merged = grid.GetCell(2, 1)
            Assert.Equal(1, grid.Controls.Count)
            Assert.Equal({1L, 2L, 1L, 2L}, {merged.MinRow, merged.MaxRow, merged.MinCol, merged.MaxCol})
            merged.IsSelected = True
            ' Splitting the merged cell gives back one cell per row and column, four controls, and
            ' leaves no cell selected.
            grid.SeparateSelected()
            Assert.Equal(4, grid.Controls.Count)
            Assert.Empty(grid.SelectedCells)
            ' Distinct objects at (1,1) and (2,2) show that the split left no cell spanning both.
            Assert.NotSame(grid.GetCell(1, 1), grid.GetCell(2, 2))
        End Using
    End Sub

    <Fact>
    Public Sub HeaderDoubleClickLeavesAFormWithoutMaximizeAsItIs()
        Using f As New frmBaseInstance With {.FormBorderStyle = FormBorderStyle.Sizable}
            ' Maximize is disabled on a sizable form, so a double click on the header must not
            ' maximize it.
            f.ButtonsFormMaximizeEnabled = False
            f.Show()
            Application.DoEvents()
            Dim header = Ui012.Find(Of clsPanelTopForm)(f, Function(p) True)
            Dim btnMax = Ui012.Find(Of clsButtonControlBox)(f, Function(b) b.StyleFunctionButton = clsButtonControlBox.StyleDef.MaxButton)
            ' The double click at (200,10) lands on the header and is raised by reflection because
            ' OnMouseDoubleClick is protected.
            GetType(Control).GetMethod("OnMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(header, {New MouseEventArgs(MouseButtons.Left, 2, 200, 10, 0)})
            Application.DoEvents()
            ' The maximize button would show the restore symbol once the form is maximized.
            Assert.Equal(clsButtonControlBox.StyleDef.MaxButton, btnMax.StyleFunctionButton)
        End Using
    End Sub

    <Fact>
    Public Sub ToolTipAboveANarrowerBalloonIsCentredOnTheControl()
        ' The form sits at (40,250) with a 400-pixel-wide button at its client origin; the tip
        ' text is short, so its balloon is narrower than the button.
        Using f As New Form With {.StartPosition = FormStartPosition.Manual, .Location = New Point(40, 250), .ClientSize = New Size(500, 100)},
              btn As New Button With {.Location = New Point(0, 0), .Size = New Size(400, 40)}
            f.Controls.Add(btn)
            f.Show()
            Application.DoEvents()
            Using tip As New frmToolTip(btn, "Prezzo")
                tip.ShowToolTip()
                Application.DoEvents()
                ' The button's bounds are taken in screen coordinates, the same frame as the tip's
                ' Left.
                Dim rect = btn.RectangleToScreen(btn.ClientRectangle)
                Assert.True(tip.Width < rect.Width)
                ' The centres of tip and button must match within one pixel; for example, a
                ' 400-wide button at screen x L centres at L+200, so a 120-wide tip must start at
                ' about L+140.
                Assert.InRange(tip.Left + tip.Width / 2 - (rect.Left + rect.Width / 2), -1, 1)
                tip.Close()
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub GridEditorTakesATableWithATrueFalseColumn()
        Dim t As New DataTable
        t.Columns.Add("CODICE", GetType(String))
        t.Columns.Add("ATTIVO", GetType(Boolean))
        t.Rows.Add("A1", True)
        Using f As New frmGridEditDataTable
            ' The table mixes a Boolean column with a string one; assigning it must not fail on
            ' the Boolean column.
            f.Table = t
            ' Only CODICE gets a column; ATTIVO stays in the table without one.
            f.AddColumn("CODICE", "Codice", True)
            ' The single row is kept and TableDifference is empty, since nothing was edited.
            Assert.Equal(1, f.Table.Rows.Count)
            Assert.Equal(0, f.TableDifference.Rows.Count)
        End Using
    End Sub

End Class
