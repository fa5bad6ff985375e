' Shows one button per operator read from the operatori table, then hands the chosen id back to
' the caller through IdOperatoreSelected with DialogResult OK, or returns Abort from the cancel
' button. The constructor builds the buttons at once, so the connection must be usable when the
' form is created. A selection counter in a shared SortedList lives across every instance of the
' form. Once any operator has been picked, later instances show only operators already in that
' list. The up and down buttons scroll the button panel inside its container by one button height.
Imports Priradex.Data

Namespace EvBox
Public Class frmSelezioneOperatore

    Dim oConnection As IConnection = Nothing
    ''' <summary>
    ''' Holds the clicked button's Tag; the caller reads it after the dialog closes with OK.
    ''' </summary>
    Public IdOperatoreSelected As Long = 0
    ''' <summary>
    ''' Shared across instances: keys are operator ids as Long, values are how many times each was
    ''' picked.
    ''' </summary>
    Shared ListPriority As SortedList

    ''' <summary>
    ''' Creates the shared list on first call; InitOperatori calls it before any button exists, so
    ''' the click handler can use ListPriority directly.
    ''' </summary>
    Private Shared Function GetPriorityOperatori() As SortedList
        If ListPriority Is Nothing Then
            ListPriority = New SortedList
        End If
        Return ListPriority
    End Function

    Public Sub New(ByVal Connection As IConnection)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent()
        oConnection = Connection
        IdOperatoreSelected = 0
        InitOperatori()
    End Sub

    Private Sub InitOperatori()
        Try
            Dim oRecordSet As IRecordSet
            Dim sqlQuery As String = "select idoperatore, cognome, nome, login from operatori order by cognome, nome"
            oRecordSet = oConnection.ExecuteQuery(sqlQuery)

            Dim ListOperatori As New System.Collections.Specialized.OrderedDictionary
            Dim nome As String
            While Not oRecordSet.EOF
                ' The label falls back in order: surname plus name, then name, then login, then
                ' the id itself, so every button gets text.
                nome = ""
                If Not oRecordSet.Fields("cognome").IsNull Then
                    nome = oRecordSet.Fields("cognome").Value.ToString
                    If Not oRecordSet.Fields("nome").IsNull Then
                        nome = nome & " " & oRecordSet.Fields("nome").Value.ToString
                    End If
                ElseIf Not oRecordSet.Fields("nome").IsNull Then
                    nome = oRecordSet.Fields("nome").Value.ToString
                ElseIf Not oRecordSet.Fields("login").IsNull Then
                    nome = oRecordSet.Fields("login").Value.ToString
                Else
                    nome = oRecordSet.Fields("idoperatore").Value.ToString
                End If
                ' Entries keep insertion order, so buttons follow the query's surname
                ' order. A duplicate id or a non-Int32 value throws, and loading stops with only
                ' the buttons added so far.
                ListOperatori.Add(Integer.Parse(oRecordSet.Fields("idoperatore").Value.ToString), nome)
                oRecordSet.MoveNext()
            End While
            oRecordSet.Close()

            ' With a non-empty history the list is filtered: an operator never chosen in this
            ' process gets no button.
            If GetPriorityOperatori().Count > 0 Then
                Dim ListOperatoriFinal As New SortedList
                Dim objEntry As DictionaryEntry
                Dim enumOperatori As IDictionaryEnumerator = ListOperatori.GetEnumerator()
                While enumOperatori.MoveNext()
                    objEntry = enumOperatori.Current
                    ' The key is a boxed Integer, so it is converted to Long to match the Long
                    ' keys stored by the click handler.
                    If ListPriority.ContainsKey(CLng(objEntry.Key)) AndAlso Not ListOperatoriFinal.ContainsKey(objEntry.Key) Then
                        Dim btnOperatore As New ClassiInterfaccia.clsBoxButton
                        btnOperatore.Text = objEntry.Value.ToString
                        btnOperatore.Tag = objEntry.Key
                        btnOperatore.MinimumSize = New Size(100, 50)
                        btnOperatore.Font = New Drawing.Font(btnOperatore.Font.FontFamily, 11, FontStyle.Bold)
                        btnOperatore.Dock = DockStyle.Top
                        AddHandler btnOperatore.Click, AddressOf CaptureOperatoreSelected
                        pnlScrollOperatori.Controls.Add(btnOperatore)
                        ' Top-docked controls are laid out from the back of the z-order, so
                        ' bringing each new button to the front places it below the ones added
                        ' before.
                        btnOperatore.BringToFront()
                    End If
                End While
            Else
                Dim enumOperatori As IDictionaryEnumerator = ListOperatori.GetEnumerator()
                While enumOperatori.MoveNext()
                    Dim objEntry As DictionaryEntry = enumOperatori.Current
                    Dim btnOperatore As New ClassiInterfaccia.clsBoxButton
                    btnOperatore.Text = objEntry.Value.ToString
                    btnOperatore.Tag = objEntry.Key
                    btnOperatore.MinimumSize = New Size(100, 50)
                    btnOperatore.Font = New Drawing.Font(btnOperatore.Font.FontFamily, 11, FontStyle.Bold)
                    btnOperatore.Dock = DockStyle.Top
                    AddHandler btnOperatore.Click, AddressOf CaptureOperatoreSelected
                    pnlScrollOperatori.Controls.Add(btnOperatore)
                    btnOperatore.BringToFront()
                End While

            End If
        Catch ex As Exception
            ' A failure while loading keeps the buttons created so far and is only shown as a
            ' message.
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
        End Try
    End Sub

    Private Sub CaptureOperatoreSelected(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Errors here are discarded and the dialog stays open.
        Try
            ' Tag holds the Integer id set when the button was built.
            IdOperatoreSelected = DirectCast(sender, ClassiInterfaccia.clsBoxButton).Tag
            ' An id of 0 or below records nothing and keeps the dialog open.
            If IdOperatoreSelected > 0 Then
                If Not ListPriority.ContainsKey(IdOperatoreSelected) Then
                    ' The first pick of an operator starts its count at 1.
                    ListPriority.Add(IdOperatoreSelected, Integer.Parse("1"))
                Else
                    Dim objEntry As DictionaryEntry
                    Dim enumOperatori As IDictionaryEnumerator = ListPriority.GetEnumerator()
                    While enumOperatori.MoveNext()
                        objEntry = enumOperatori.Current
                        If objEntry.Key = IdOperatoreSelected Then
                            Dim Priority As Integer = CInt(objEntry.Value)
                            Priority = Priority + 1
                            ' Removing changes the list during enumeration, so the loop must exit
                            ' right after the entry is re-added; for example, a count of 2 becomes
                            ' 3.
                            ListPriority.Remove(objEntry.Key)
                            ListPriority.Add(IdOperatoreSelected, Priority)
                            Exit While
                        End If
                    End While
                End If


                ' Setting DialogResult closes the modal form and hands back OK.
                Me.DialogResult = DialogResult.OK
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        Me.DialogResult = DialogResult.Abort
    End Sub

    Private Sub btnMoveUP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveUP.Click
        If pnlScrollOperatori.Height > (pnlItemOperatori.Height) Then
            If pnlScrollOperatori.Top < 0 Then
                ' Steps of 50 match the buttons' minimum height; scrolling up stops once the
                ' panel's top reaches 0.
                pnlScrollOperatori.Top += 50
            End If
        End If
    End Sub

    Private Sub btnMoveDN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveDN.Click
        If pnlScrollOperatori.Height > (pnlItemOperatori.Height) Then
            ' Scrolls down while the panel's bottom edge is below the container. For example, a
            ' panel 400 high in a 250 container moves from Top 0 to -50, -100 and -150, then stops
            ' because -150 + 400 = 250.
            If (pnlScrollOperatori.Top + pnlScrollOperatori.Height) > pnlItemOperatori.Height Then
                pnlScrollOperatori.Top -= 50
            End If
        End If
    End Sub
End Class
End Namespace
