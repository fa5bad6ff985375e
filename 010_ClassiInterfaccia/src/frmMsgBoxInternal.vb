''' <summary>
''' A modal replacement for the standard message box that paints the dialog in caller-chosen colours
''' and sizes it to the longest line of the message. It then reads the names inside the MsgBoxStyle
''' value to choose the icon, the Italian button captions with their DialogResults, the alignment
''' and the default button. Buttons are centred in panelButtons with 20-pixel gaps, and focus goes
''' to the default one. The form is shown modally, and the clicked button's DialogResult comes back
''' as a MsgBoxResult.
''' </summary>
Public Class frmMsgBoxInternal


    Public Function MsgBox(ByVal Message As String, ByVal ForeColor As Color, ByVal BackColor As Color, Optional ByVal MsgBoxStyle As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal TextAlign As ContentAlignment = ContentAlignment.MiddleCenter, Optional ByVal Translate As Boolean = True) As MsgBoxResult

        ' Every style name that can be recognised, in the order they are tested; the order matters
        ' because later matches overwrite earlier ones.
        Dim lstButtonVisibili As New Collection
        Dim nButtonDefault As Integer = 1
        Dim nContaButton As Integer = 0

        Dim maxWidth As Integer = 0
        Dim Height As Integer = 0

        Dim TempLabel As New Label

        TempLabel.Font = lblMessage.Font
        TempLabel.Text = Message

        Dim stringhe() As String
        Dim str As String = ""
        Dim nNumeroRighe As Integer = 0

        Me.ForeColor = ForeColor
        Me.BackColor = BackColor
        lblMessage.ForeColor = ForeColor
        PanelTOP.BackColor = BackColor

        Dim enumMsgStyle As MsgBoxStyle = MsgBoxStyle


        'Cerco il tipo di separatore definito nella stringa da visualizzare
        If Message.Contains(vbCrLf) Then
            ' A CRLF text is split on CR alone, so each later piece still starts with the LF
            ' character; this only feeds the width measurement.
            stringhe = Message.Split(Chr(13))
        ElseIf Message.Contains(vbLf) Then
            stringhe = Message.Split(Chr(10))
        ElseIf Message.Contains(vbCr) Then
            stringhe = Message.Split(Chr(13))
        Else
            ' ReDim with upper bound 1 makes two slots, so a message without separators counts as
            ' two rows when the height is computed.
            ReDim stringhe(1)
            stringhe(0) = Message
        End If


        'Ciclo le stringhe e seleziona la piu' lunga
        maxWidth = 0
        nNumeroRighe = stringhe.Length

        For Each str In stringhe
            ' Each row is measured with the label's font plus its horizontal margin; a 180-pixel
            ' line with a 6-pixel margin counts as 186.
            maxWidth = Math.Max(maxWidth, TextRenderer.MeasureText(str, Me.lblMessage.Font).Width + lblMessage.Margin.Horizontal)

        Next

        ' The row height comes from a label that is never placed on the form and only carries the
        ' message font; the total grows linearly with the row count.
        Height = TempLabel.Height * nNumeroRighe

        'Regolo la larghezza del messaggio
        Me.Width = Math.Max(panelMessage.Padding.Horizontal + maxWidth, pctIconMsg.Width)
        ' Height stacks the button panel, the message padding, the rows, a fixed 33 pixels and the
        ' left panel's height.
        Me.Height = panelButtons.Height + panelMessage.Padding.Vertical + Height + 33 + PanelLeft.Height

        lblMessage.Text = Message
        ' Sizing above used the untranslated text. If Translate throws, the original message stays
        ' in the label. With Translate False the message is shown as given.
        Try
            If Translate Then lblMessage.Text = clsCulturMessages.Translate(Message)
        Catch ex As Exception

        End Try

        lstButtonVisibili.Add("OkOnly")
        lstButtonVisibili.Add("OkCancel")
        lstButtonVisibili.Add("Critical")
        lstButtonVisibili.Add("Exclamation")
        lstButtonVisibili.Add("Information")
        lstButtonVisibili.Add("Question")

        lstButtonVisibili.Add("RetryCancel")
        lstButtonVisibili.Add("AbortRetryIgnore")
        lstButtonVisibili.Add("YesNo")
        lstButtonVisibili.Add("YesNoCancel")

        lstButtonVisibili.Add("DefaultButton1")
        lstButtonVisibili.Add("DefaultButton2")
        lstButtonVisibili.Add("DefaultButton3")

        lstButtonVisibili.Add("MsgBoxRight")
        lstButtonVisibili.Add("MsgBoxRtlReading")
        lstButtonVisibili.Add("MsgBoxHelp")
        lstButtonVisibili.Add("MsgBoxSetForeground")
        lstButtonVisibili.Add("SystemModal")

        ' These are the fallbacks when the style names no buttons: a single Ok button. They also
        ' leave no default button, because 0 matches no case in the focus selection below.
        nButtonDefault = 0
        nContaButton = 1

        Button1.Text = "Ok"
        Button1.DialogResult = Windows.Forms.DialogResult.OK

        Button2.Text = ""
        Button3.Text = ""
        lblMessage.TextAlign = TextAlign

        For Each b As String In lstButtonVisibili
            ' This is a substring test on the enum's text, so "YesNo" also matches inside
            ' "YesNoCancel". Because "YesNoCancel" comes later in the list, its three-button setup
            ' overwrites the two-button one.
            If enumMsgStyle.ToString.Contains(b) Then

                Select Case b
                    Case "Critical"
                        pctIconMsg.Image = Me.ImageList.Images(0)
                        Me.Icon = My.Resources.critical
                    Case "Exclamation"
                        pctIconMsg.Image = Me.ImageList.Images(1)
                        Me.Icon = My.Resources.exclamation
                    Case "Information"
                        pctIconMsg.Image = Me.ImageList.Images(2)
                        Me.Icon = My.Resources.Information
                    Case "Question"
                        pctIconMsg.Image = Me.ImageList.Images(3)
                        Me.Icon = My.Resources.question

                    Case "MsgBoxRight"
                        ' MsgBoxRight overrides whatever TextAlign the caller passed.
                        lblMessage.TextAlign = ContentAlignment.TopRight
                    Case "MsgBoxRtlReading"
                        lblMessage.RightToLeft = RightToLeft.Yes

                    Case "MsgBoxHelp"

                    Case "MsgBoxSetForeground"
                    Case "SystemModal"

                    Case "AbortRetryIgnore"
                        nContaButton = 3
                        Button1.Text = "&Abbandona"
                        Button1.DialogResult = Windows.Forms.DialogResult.Abort

                        Button2.Text = "&Riprova"
                        Button2.DialogResult = Windows.Forms.DialogResult.Retry

                        Button3.Text = "&Ignora"
                        Button3.DialogResult = Windows.Forms.DialogResult.Ignore

                    Case "OkCancel"
                        nContaButton = 2

                        Button1.Text = "&Ok"
                        Button1.DialogResult = Windows.Forms.DialogResult.OK

                        Button2.Text = "&Annulla"
                        Button2.DialogResult = Windows.Forms.DialogResult.Cancel

                        Button3.Text = ""


                    Case "OkOnly"
                        nContaButton = 1

                        Button1.Text = "&Ok"
                        Button1.DialogResult = Windows.Forms.DialogResult.OK

                        Button2.Text = ""
                        Button3.Text = ""

                    Case "RetryCancel"
                        nContaButton = 2

                        Button1.Text = "&Riprova"
                        Button1.DialogResult = Windows.Forms.DialogResult.Retry

                        Button2.Text = "&Annulla"
                        Button2.DialogResult = Windows.Forms.DialogResult.Cancel

                        Button3.Text = ""

                    Case "YesNo"
                        nContaButton = 2

                        Button1.Text = "&Si"
                        Button1.DialogResult = Windows.Forms.DialogResult.Yes

                        Button2.Text = "&No"
                        Button2.DialogResult = Windows.Forms.DialogResult.No

                        Button3.Text = ""

                    Case "YesNoCancel"
                        nContaButton = 3

                        Button1.Text = "&Si"
                        Button1.DialogResult = Windows.Forms.DialogResult.Yes

                        Button2.Text = "&No"
                        Button2.DialogResult = Windows.Forms.DialogResult.No
                        Button3.Text = "&Annulla"
                        Button3.DialogResult = Windows.Forms.DialogResult.Cancel
                    Case "DefaultButton1"
                        nButtonDefault = 1
                    Case "DefaultButton2"
                        nButtonDefault = 2
                    Case "DefaultButton3"
                        nButtonDefault = 3
                End Select



            End If
        Next

        If nContaButton = 1 Then
            Button1.Visible = True
            Button2.Visible = False
            Button3.Visible = False
            ' The button is centred in the panel's inner width; with 300 available and a 75-wide
            ' button, Left = (300 - 75) / 2 = 112.5, which becomes 112 as an Integer.
            Button1.Left = ((panelButtons.ClientRectangle.Width - panelButtons.Padding.Horizontal) - Button1.Width) / 2
        ElseIf nContaButton = 2 Then
            Button1.Visible = True
            Button2.Visible = True
            Button3.Visible = False

            ' Two buttons of Button1's width plus a 20-pixel gap are centred as one block; with
            ' 300 available and width 75, Button1.Left = (300 - 170) / 2 = 65 and Button2.Left =
            ' 65 + 75 + 20 = 160.
            Button1.Left = ((panelButtons.ClientRectangle.Width - panelButtons.Padding.Horizontal) - ((Button1.Width * 2) + 20)) / 2
            Button2.Left = Button1.Right + 20
        ElseIf nContaButton = 3 Then
            Button1.Visible = True
            Button2.Visible = True
            Button3.Visible = True

            ' Three buttons are spaced the same way, with two 20-pixel gaps, and all are assumed
            ' to share Button1's width.
            Button1.Left = ((panelButtons.ClientRectangle.Width - panelButtons.Padding.Horizontal) - ((Button1.Width * 3) + 40)) / 2
            Button2.Left = Button1.Right + 20
            Button3.Left = Button2.Right + 20
        End If

        ' Each control in panelButtons is cast to clsBoxButton, so that panel must contain only
        ' such buttons.
        For Each btn As clsBoxButton In panelButtons.Controls
            If btn.Visible And btn.Text.Trim <> "" Then
                ' This lets the "&" in the Italian captions act as keyboard accelerators instead
                ' of showing as literal characters.
                btn.UseMnemonic = True
            End If
        Next

        ' Focus moves only if the requested default button is among the visible ones;
        ' "DefaultButton3" with two buttons leaves focus unchanged.
        Select Case nButtonDefault
            Case 1
                If nContaButton >= 1 Then
                    Me.ActiveControl = Button1
                End If
            Case 2
                If nContaButton >= 2 Then
                    Me.ActiveControl = Button2
                End If
            Case 3
                If nContaButton >= 3 Then
                    Me.ActiveControl = Button3
                End If
        End Select

        ' The DialogResult returned by ShowDialog becomes a MsgBoxResult through their shared
        ' numeric values: OK is 1, Cancel 2, Abort 3, Retry 4, Ignore 5, Yes 6 and No 7.
        Return Me.ShowDialog()

    End Function

End Class
