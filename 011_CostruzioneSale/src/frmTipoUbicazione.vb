' Lists the tipo_ubicazione rows in a ListView and lets the user create, edit and delete them, and
' edit their article lists. Selecting an item stores its clsTipoUbicazione in the TipoUbicazione
' property, which enables the edit and articles buttons. New and Edit open frmLayoutTipoUbicazione
' as a modal dialog. On OK, SaveTipoUbicazione writes the main row, the layout and per-state rows,
' and the images. After each dialog closes, the form re-checks the reserved row with id 0 and
' reloads the whole list from the database. All statements go through the one IConnection given to
' the constructor.
Imports ClassiGestionePosti
Imports Priradex.Data
Imports ClassiInterfaccia


Public Class frmTipoUbicazione
    Inherits frmBase

    ''' <summary>
    ''' The connection must be stored before the next two calls, because both query through
    ''' Me.Connection. InitTipoUbicazioneBase runs before LoadTipiUbicazione so the reserved row
    ''' exists before the list is built.
    ''' </summary>
    Public Sub New(ByVal Connection As IConnection)
        MyBase.New()
        Me.InitializeComponent()
        Me.Connection = Connection
        ' The shared buffering flag is turned off before LoadTipiUbicazione constructs any
        ' clsTipoUbicazione objects.
        clsBufferingTipoUbicazione.BufferingTipoUbicazione = False
        Me.InitTipoUbicazioneBase()
        Me.LoadTipiUbicazione()
    End Sub

    ''' <summary>
    ''' Makes sure the reserved row idtipo_ubicazione = 0 exists. If the row is missing, it is
    ''' inserted with fixed defaults: description 'BASE', posti 1, capacity 0, Tahoma 10 with no
    ''' bold, italic or underline, white fore color, 100 by 100. The insert is then committed. Any
    ''' exception is caught and ignored, so the form still opens. LoadTipiUbicazione filters on id
    ''' &gt; 0, so this row is never listed.
    ''' </summary>
    Private Sub InitTipoUbicazioneBase()
        Try

            Dim SQL As String = "select * from tipo_ubicazione where idtipo_ubicazione = 0"
            Dim RS As IRecordSet = Me.Connection.ExecuteQuery(SQL)
            If RS.EOF Then
                SQL = "insert into tipo_ubicazione"
                SQL += " ("
                SQL += " idtipo_ubicazione,"
                SQL += " descr,"
                SQL += " posti,"
                SQL += " capacita,"
                SQL += " font_name,"
                SQL += " font_size,"
                SQL += " font_bold,"
                SQL += " font_italic,"
                SQL += " font_underline,"
                SQL += " fore_color,"
                SQL += " width,"
                SQL += " height"
                SQL += " )"
                SQL += " values"
                SQL += " ("
                SQL += " 0,"
                SQL += " 'BASE',"
                SQL += " 1,"
                SQL += " 0,"
                SQL += " 'Tahoma',"
                SQL += " 10,"
                SQL += " 0,"
                SQL += " 0,"
                SQL += " 0,"
                ' Colors are stored as the signed integer from Color.ToArgb, the same encoding
                ' SaveTipoUbicazione uses for every color column.
                SQL += " " & Color.White.ToArgb & ","
                SQL += " 100,"
                SQL += " 100"
                SQL += " )"
                Me.Connection.ExecuteNonQuery(SQL)
                Me.Connection.ExecuteNonQuery("commit")
            End If
            RS.Close()
        Catch ex As Exception

        End Try

    End Sub

#Region "Dichiarazione variabili"
    ''' <summary>
    ''' The single connection used for every query, insert, update and commit on this form.
    ''' </summary>
    Private oConnection As IConnection = Nothing
    ''' <summary>
    ''' The type currently picked in the list; Nothing when no item has been chosen since the last
    ''' reload.
    ''' </summary>
    Private oTipoUbicazione As clsTipoUbicazione
    ''' <summary>
    ''' Read by the selection handler to decide whether to ask before switching to another item;
    ''' every assignment to TipoUbicazione resets it to False.
    ''' </summary>
    Private lEditPending As Boolean = False

#End Region

#Region "Proprieta'"
    ''' <summary>
    ''' Setting this property enables btnEdit and btnARTICOLI only for a non-Nothing value and
    ''' clears the pending-edit flag. LoadTipiUbicazione assigns Nothing, so both buttons stay
    ''' disabled until the user selects an item.
    ''' </summary>
    Private Property TipoUbicazione() As clsTipoUbicazione
        Get
            Return Me.oTipoUbicazione
        End Get
        Set(ByVal value As clsTipoUbicazione)
            Me.oTipoUbicazione = value
            Me.btnEdit.Enabled = Not (value Is Nothing)
            Me.btnARTICOLI.Enabled = Not (value Is Nothing)
            Me.lEditPending = False
        End Set
    End Property

    Private Property Connection() As IConnection
        Get
            Return Me.oConnection
        End Get
        Set(ByVal value As IConnection)
            Me.oConnection = value
        End Set
    End Property

#End Region

#Region "Metodi"
    ''' <summary>
    ''' The form is closed and then disposed.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExit.Click
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' The dialog receives a clsTipoUbicazione built with id 0, which SaveTipoUbicazione treats as
    ''' a new record to insert. Only on OK is the object returned by the dialog saved. The dialog is
    ''' disposed in every case. The reserved row and the list are refreshed even after Cancel.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNew.Click
        Dim LayoutTipoUbicazione As frmLayoutTipoUbicazione = New frmLayoutTipoUbicazione(Me.Connection, New clsTipoUbicazione(0, Me.Connection))
        Dim DLGResult As DialogResult = LayoutTipoUbicazione.ShowDialog()
        Dim TipoUbicazione As clsTipoUbicazione = Nothing
        If DLGResult = Windows.Forms.DialogResult.OK Then
            TipoUbicazione = LayoutTipoUbicazione.TipoUbicazione
        End If
        LayoutTipoUbicazione.Close()
        LayoutTipoUbicazione.Dispose()
        If Not TipoUbicazione Is Nothing Then
            Me.SaveTipoUbicazione(TipoUbicazione)
        End If
        Me.InitTipoUbicazioneBase()
        Me.LoadTipiUbicazione()
    End Sub

    ''' <summary>
    ''' Writes one type and all its dependent rows. An id &gt; 0 is first checked against the table.
    ''' If that row no longer exists, the id is reset to 0 so the type is inserted instead of
    ''' updated. For example, id 7 with no matching row reads EOF, becomes 0 and then takes the
    ''' insert branch, which assigns a fresh id.
    ''' </summary>
    Private Sub SaveTipoUbicazione(ByVal TipoUbicazione As clsTipoUbicazione)
        Dim SQL As String = ""
        If TipoUbicazione.IdTipoUbicazione > 0 Then
            SQL = "select * from tipo_ubicazione where idtipo_ubicazione = " & TipoUbicazione.IdTipoUbicazione.ToString
            Dim RS As IRecordSet = Me.Connection.ExecuteQuery(SQL)
            If RS.EOF Then
                TipoUbicazione.IdTipoUbicazione = 0
            End If
            RS.Close()
        End If
        Try
            ' The main row, the layout row and the per-state rows are written inside this
            ' transaction. The images are written only after EndTransaction, in their own inner
            ' Try, followed by a separate commit.
            Me.Connection.BeginTransaction()
            If TipoUbicazione.IdTipoUbicazione = 0 Then
                SQL = "insert into tipo_ubicazione (descr, posti, capacita, font_name, font_size, font_bold, font_italic, font_underline, fore_color, width, height)"
                SQL += " values("
                ' Single quotes are doubled so a description containing an apostrophe becomes a
                ' valid SQL literal. For example, O'Neil is written as 'O''Neil'.
                SQL += " '" & TipoUbicazione.Descr.Replace("'", "''") & "',"
                SQL += " " & IIf(TipoUbicazione.GestionePosti, "1", "0") & ","
                SQL += " " & TipoUbicazione.Capacita.ToString & ","
                SQL += " '" & TipoUbicazione.Font.Name.Replace("'", "''") & "',"
                ' The comma is replaced with a dot so a size formatted under a culture with a
                ' decimal comma, such as 9,75, is written as the SQL number 9.75.
                SQL += " " & TipoUbicazione.Font.Size.ToString().Replace(",", ".") & ","
                SQL += " " & IIf(TipoUbicazione.Font.Bold, "1", "0") & ","
                SQL += " " & IIf(TipoUbicazione.Font.Italic, "1", "0") & ","
                SQL += " " & IIf(TipoUbicazione.Font.Underline, "1", "0") & ","
                SQL += " " & TipoUbicazione.ForeColor.ToArgb & ","
                SQL += " " & TipoUbicazione.Size.Width.ToString().Replace(",", ".") & ","
                SQL += " " & TipoUbicazione.Size.Height.ToString().Replace(",", ".")
                SQL += ")"
                ' This overload receives the generated key's column name. Its return value becomes
                ' IdTipoUbicazione, so the layout and image statements that follow use the new
                ' row's id.
                TipoUbicazione.IdTipoUbicazione = Me.Connection.ExecuteNonQuery(SQL, "idtipo_ubicazione")
            Else
                SQL = "update tipo_ubicazione"
                SQL += " set "
                SQL += " descr = '" & TipoUbicazione.Descr.Replace("'", "''") & "',"
                SQL += " posti = " & IIf(TipoUbicazione.GestionePosti, "1", "0") & ","
                SQL += " capacita = " & TipoUbicazione.Capacita.ToString & ","
                SQL += " font_name = '" & TipoUbicazione.Font.Name.Replace("'", "''") & "',"
                SQL += " font_size = " & TipoUbicazione.Font.Size.ToString().Replace(",", ".") & ","
                SQL += " font_bold = " & IIf(TipoUbicazione.Font.Bold, "1", "0") & ","
                SQL += " font_italic = " & IIf(TipoUbicazione.Font.Italic, "1", "0") & ","
                SQL += " font_underline = " & IIf(TipoUbicazione.Font.Underline, "1", "0") & ","
                SQL += " fore_color = " & TipoUbicazione.ForeColor.ToArgb & ","
                SQL += " width = " & TipoUbicazione.Size.Width.ToString().Replace(",", ".") & ","
                SQL += " height = " & TipoUbicazione.Size.Height.ToString().Replace(",", ".")
                SQL += " where"
                SQL += " idtipo_ubicazione = " & TipoUbicazione.IdTipoUbicazione.ToString
                Me.Connection.ExecuteNonQuery(SQL)

            End If

            ' Layout data is rewritten by delete-then-insert. The layout and per-state rows for
            ' this id are removed first, then rebuilt from the object. When Layout is Nothing, the
            ' old rows are simply removed and nothing is inserted.
            If TipoUbicazione.IdTipoUbicazione > 0 Then
                SQL = "delete from tipo_ubicazione_layout where idtipo_ubicazione = " & TipoUbicazione.IdTipoUbicazione.ToString
                Me.Connection.ExecuteNonQuery(SQL)

                SQL = "delete from tipo_ubicazione_layout_stati where idtipo_ubicazione = " & TipoUbicazione.IdTipoUbicazione.ToString
                Me.Connection.ExecuteNonQuery(SQL)

                If Not TipoUbicazione.Layout Is Nothing Then
                    SQL = "insert into tipo_ubicazione_layout"
                    SQL += " ("
                    SQL += " IDTIPO_UBICAZIONE,"
                    SQL += " BACKCOLOR,"
                    SQL += " FORECOLOR,"
                    SQL += " BORDER_SIZE,"
                    SQL += " BORDER_COLOR,"
                    SQL += " BORDER_COLOR_SELECTED,"
                    SQL += " FONT_NAME,"
                    SQL += " FONT_SIZE,"
                    SQL += " FONT_BOLD,"
                    SQL += " FONT_ITALIC,"
                    SQL += " FONT_UNDERLINE,"
                    SQL += " NAME_VISIBLE,"
                    SQL += " NAME_BACKCOLOR,"
                    SQL += " NAME_FORECOLOR,"
                    SQL += " NAME_FONT_NAME,"
                    SQL += " NAME_FONT_SIZE,"
                    SQL += " NAME_FONT_BOLD,"
                    SQL += " NAME_FONT_ITALIC,"
                    SQL += " NAME_FONT_UNDERLINE,"
                    SQL += " NAME_ALIGN,"
                    SQL += " NAME_EXTEND,"
                    SQL += " NAME_OPACITY,"
                    SQL += " SEAT_VISIBLE,"
                    SQL += " SEAT_BACKCOLOR,"
                    SQL += " SEAT_FORECOLOR,"
                    SQL += " SEAT_FONT_NAME,"
                    SQL += " SEAT_FONT_SIZE,"
                    SQL += " SEAT_FONT_BOLD,"
                    SQL += " SEAT_FONT_ITALIC,"
                    SQL += " SEAT_FONT_UNDERLINE,"
                    SQL += " SEAT_ALIGN,"
                    SQL += " SEAT_EXTEND,"
                    SQL += " SEAT_OPACITY,"
                    SQL += " TIME_VISIBLE,"
                    SQL += " TIME_BACKCOLOR,"
                    SQL += " TIME_FORECOLOR,"
                    SQL += " TIME_FONT_NAME,"
                    SQL += " TIME_FONT_SIZE,"
                    SQL += " TIME_FONT_BOLD,"
                    SQL += " TIME_FONT_ITALIC,"
                    SQL += " TIME_FONT_UNDERLINE,"
                    SQL += " TIME_ALIGN,"
                    SQL += " TIME_EXTEND,"
                    SQL += " TIME_OPACITY,"
                    SQL += " STATE_VISIBLE,"
                    SQL += " STATE_BACKCOLOR,"
                    SQL += " STATE_FORECOLOR,"
                    SQL += " STATE_FONT_NAME,"
                    SQL += " STATE_FONT_SIZE,"
                    SQL += " STATE_FONT_BOLD,"
                    SQL += " STATE_FONT_ITALIC,"
                    SQL += " STATE_FONT_UNDERLINE,"
                    SQL += " STATE_ALIGN,"
                    SQL += " STATE_EXTEND,"
                    SQL += " STATE_OPACITY"
                    SQL += " )"
                    SQL += " values "
                    SQL += " ("
                    SQL += " " & TipoUbicazione.IdTipoUbicazione.ToString & ","
                    ' The values follow the column list in order: the id, ten standard values,
                    ' then four groups of eleven values each from GetStringToSaveTipoLayout, for
                    ' the NAME_, SEAT_, TIME_ and STATE_ columns. That makes 55 values in all, and
                    ' any change to either list must keep them aligned.
                    SQL += " " & TipoUbicazione.Layout.Standard.BackColor.ToArgb & ","
                    SQL += " " & TipoUbicazione.Layout.Standard.ForeColor.ToArgb & ","
                    SQL += " " & TipoUbicazione.Layout.Standard.BorderSize.ToString & ","
                    SQL += " " & TipoUbicazione.Layout.Standard.BorderColor.ToArgb & ","
                    SQL += " " & TipoUbicazione.Layout.Standard.BorderColorSelected.ToArgb & ","
                    SQL += " '" & TipoUbicazione.Layout.Standard.Font.Name.ToString.Replace("'", "''") & "',"
                    SQL += " " & TipoUbicazione.Layout.Standard.Font.Size.ToString.Replace(",", ".") & ","
                    SQL += " " & IIf(TipoUbicazione.Layout.Standard.Font.Bold, "1", "0") & ","
                    SQL += " " & IIf(TipoUbicazione.Layout.Standard.Font.Italic, "1", "0") & ","
                    SQL += " " & IIf(TipoUbicazione.Layout.Standard.Font.Underline, "1", "0") & ","
                    SQL += " " & Me.GetStringToSaveTipoLayout(TipoUbicazione.Layout.Name) & ","
                    SQL += " " & Me.GetStringToSaveTipoLayout(TipoUbicazione.Layout.Seat) & ","
                    SQL += " " & Me.GetStringToSaveTipoLayout(TipoUbicazione.Layout.Time) & ","
                    SQL += " " & Me.GetStringToSaveTipoLayout(TipoUbicazione.Layout.State)
                    SQL += " )"
                    Me.Connection.ExecuteNonQuery(SQL)

                    SQL = "delete from tipo_ubicazione_layout_stati where idtipo_ubicazione = " & TipoUbicazione.IdTipoUbicazione.ToString
                    Me.Connection.ExecuteNonQuery(SQL)

                    ' StatiLayout is walked as a dictionary. Each key is written as IDSTATO
                    ' through CStr, and each value is cast to clsTipoUbicazioneLayoutItem. Every
                    ' row carries its own key, so enumeration order does not matter.
                    Dim enu As IDictionaryEnumerator = TipoUbicazione.Layout.StatiLayout.GetEnumerator
                    While enu.MoveNext
                        Dim key As System.Collections.DictionaryEntry = CType(enu.Current, System.Collections.DictionaryEntry)
                        Dim LayoutStato As clsTipoUbicazioneLayoutItem = CType(key.Value, clsTipoUbicazioneLayoutItem)
                        SQL = "insert into tipo_ubicazione_layout_stati"
                        SQL += " ("
                        SQL += " IDTIPO_UBICAZIONE,"
                        SQL += " IDSTATO,"
                        SQL += " VISIBLE,"
                        SQL += " BACKCOLOR,"
                        SQL += " FORECOLOR,"
                        SQL += " BORDER_SIZE,"
                        SQL += " BORDER_COLOR,"
                        SQL += " BORDER_COLOR_SELECTED,"
                        SQL += " FONT_NAME,"
                        SQL += " FONT_SIZE,"
                        SQL += " FONT_BOLD,"
                        SQL += " FONT_ITALIC,"
                        SQL += " FONT_UNDERLINE,"
                        SQL += " ALIGN,"
                        SQL += " EXTEND,"
                        SQL += " OPACITY"
                        SQL += " )"
                        SQL += " values"
                        SQL += " ("
                        SQL += " " & TipoUbicazione.IdTipoUbicazione.ToString & ","
                        SQL += " " & CStr(key.Key) & ","
                        SQL += " " & IIf(LayoutStato.Visible, "1", "0") & ","
                        SQL += " " & LayoutStato.BackColor.ToArgb & ","
                        SQL += " " & LayoutStato.ForeColor.ToArgb & ","
                        ' The per-state rows always store 0 for BORDER_SIZE, BORDER_COLOR and
                        ' BORDER_COLOR_SELECTED; border settings are saved only from
                        ' Layout.Standard.
                        SQL += " 0, 0, 0,"
                        SQL += " '" & LayoutStato.Font.Name.ToString.Replace("'", "''") & "',"
                        SQL += " " & LayoutStato.Font.Size.ToString.Replace(",", ".") & ","
                        SQL += " " & IIf(LayoutStato.Font.Bold, "1", "0") & ","
                        SQL += " " & IIf(LayoutStato.Font.Italic, "1", "0") & ","
                        SQL += " " & IIf(LayoutStato.Font.Underline, "1", "0") & ","
                        ' The alignment enum is stored as its underlying integer value.
                        SQL += " " & CType(LayoutStato.Alignment, Integer) & ","
                        SQL += " " & IIf(LayoutStato.Extended, "1", "0") & ","
                        SQL += " " & LayoutStato.Opacity.ToString
                        SQL += " )"
                        Me.Connection.ExecuteNonQuery(SQL)
                    End While

                End If
            End If
            ' Ends the transaction for the main row, the layout row and the per-state rows.
            Me.Connection.EndTransaction()

            ' The images are handled in a nested Try. If one fails, the exclamation message is
            ' shown and the outer Catch is not reached, so no RollBack is called.
            If TipoUbicazione.IdTipoUbicazione > 0 Then
                Try
                    ' An empty immagini_tipo_ubicazione row is created first when missing, because
                    ' PutImageToFieldBlob writes into an existing row chosen by the where clause
                    ' passed to it.
                    SQL = "select * from immagini_tipo_ubicazione where idtipo_ubicazione = " & TipoUbicazione.IdTipoUbicazione.ToString
                    Dim RS1 As IRecordSet = Me.Connection.ExecuteQuery(SQL)
                    If RS1.EOF Then
                        SQL = "insert into immagini_tipo_ubicazione (idtipo_ubicazione) values(" & TipoUbicazione.IdTipoUbicazione.ToString & ")"
                        Me.Connection.ExecuteNonQuery(SQL)
                    End If
                    RS1.Close()

                    clsReadWriteBLOB.PutImageToFieldBlob(Me.Connection, "immagini_tipo_ubicazione", "esterna", "idtipo_ubicazione = " & TipoUbicazione.IdTipoUbicazione.ToString, TipoUbicazione.ImmagineEsterna)
                    clsReadWriteBLOB.PutImageToFieldBlob(Me.Connection, "immagini_tipo_ubicazione", "interna", "idtipo_ubicazione = " & TipoUbicazione.IdTipoUbicazione.ToString, TipoUbicazione.ImmagineInterna)
                    If Not (TipoUbicazione.ImmagineEsterna Is Nothing) AndAlso Not (TipoUbicazione.Layout Is Nothing) Then
                        ' The small image is built only when there is an external image and a layout. Its size
                        ' is computed from the type's size and the standard border size.
                        clsReadWriteBLOB.PutImageToFieldBlob(Me.Connection, "immagini_tipo_ubicazione", "esterna_small", "idtipo_ubicazione = " & TipoUbicazione.IdTipoUbicazione.ToString, Me.CreateStreamSmallImageSize(TipoUbicazione.ImmagineEsterna, clsUbicazioneRenderer.CalcSmallImageSizeTipoUbicazione(TipoUbicazione.ImmagineEsterna, TipoUbicazione.Size, TipoUbicazione.Layout.Standard.BorderSize)))
                    End If

                    ' Commits the image writes, which run outside the transaction closed above.
                    Me.Connection.ExecuteNonQuery("commit")
                Catch ex1 As Exception
                    BoxMsgBox.Message("Attenzione. Salvataggio immagini non effettuato." & vbCrLf & ex1.Message, MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                End Try
            End If
        Catch ex As Exception
            ' Reached from any failure in the main writes. The connection is rolled back and the
            ' error text is shown to the user.
            Me.Connection.RollBack()
            BoxMsgBox.Message("Attenzione. Salvataggio non effettuato." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
        End Try
    End Sub
    ''' <summary>
    ''' Returns a new bitmap of exactly NewSize, with the whole original drawn into it using bicubic
    ''' interpolation. Both branches perform the same drawing, so a larger image is shrunk and a
    ''' smaller one is enlarged. For example, 400x300 into 80x60 is scaled down, and 40x30 into
    ''' 80x60 is scaled up. The call to OriginalImage.Save sits outside the Try, so an error there
    ''' reaches the caller. An error inside the Try returns whatever NewBitmap holds at that point,
    ''' possibly Nothing.
    ''' </summary>
    Private Function CreateStreamSmallImageSize(ByVal OriginalImage As System.Drawing.Image, ByVal NewSize As System.Drawing.Size) As System.Drawing.Image
        Dim NewBitmap As System.Drawing.Bitmap = Nothing
        Dim MemoryStream1 As IO.MemoryStream = New IO.MemoryStream()
        OriginalImage.Save(MemoryStream1, System.Drawing.Imaging.ImageFormat.Bmp)
        Try
            Dim OriginalBitmap As System.Drawing.Bitmap = New System.Drawing.Bitmap(OriginalImage)
            Dim myNewWidth As Integer = NewSize.Width
            Dim myNewHeight As Integer = NewSize.Height
            Dim newWidth As Integer = Val(myNewWidth)
            Dim newHeight As Integer = Val(myNewHeight)
            ' The condition is true when either side of the original exceeds the target.
            If OriginalBitmap.Width > newWidth OrElse OriginalBitmap.Height > newHeight Then
                NewBitmap = New System.Drawing.Bitmap(newWidth, newHeight)
                Dim NewGraphics As System.Drawing.Graphics = Drawing.Graphics.FromImage(NewBitmap)
                NewGraphics.InterpolationMode = Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
                NewGraphics.DrawImage(OriginalBitmap, New System.Drawing.Rectangle(0, 0, newWidth, newHeight), New System.Drawing.Rectangle(0, 0, OriginalBitmap.Width, OriginalBitmap.Height), Drawing.GraphicsUnit.Pixel)
                NewGraphics.Dispose()
            Else
                NewBitmap = New Drawing.Bitmap(newWidth, newHeight)
                Dim NewGraphics As System.Drawing.Graphics = Drawing.Graphics.FromImage(NewBitmap)
                NewGraphics.InterpolationMode = Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
                NewGraphics.DrawImage(OriginalBitmap, New System.Drawing.Rectangle(0, 0, newWidth, newHeight), New System.Drawing.Rectangle(0, 0, OriginalBitmap.Width, OriginalBitmap.Height), Drawing.GraphicsUnit.Pixel)
                NewGraphics.Dispose()
            End If
            OriginalBitmap.Dispose()
        Catch ex As Exception

        End Try
        Return NewBitmap
    End Function
    ''' <summary>
    ''' Builds the eleven comma-separated SQL values for one layout group. The order is visible
    ''' flag, back color, fore color, quoted font name, font size with a dot decimal, bold, italic,
    ''' underline, alignment integer, extend flag and opacity. This matches each group's column
    ''' order in the insert. No trailing comma is added; the caller appends it between groups.
    ''' </summary>
    Private Function GetStringToSaveTipoLayout(ByVal TipoLayout As clsTipoUbicazioneLayoutItem) As Object
        Return "" & " " & IIf(TipoLayout.Visible, "1", "0") & "," &
        " " & TipoLayout.BackColor.ToArgb & "," &
        " " & TipoLayout.ForeColor.ToArgb & "," &
        " '" & TipoLayout.Font.Name.ToString.Replace("'", "''") & "'," &
        " " & TipoLayout.Font.Size.ToString.Replace(",", ".") & "," &
        " " & IIf(TipoLayout.Font.Bold, "1", "0") & "," &
        " " & IIf(TipoLayout.Font.Italic, "1", "0") & "," &
        " " & IIf(TipoLayout.Font.Underline, "1", "0") & "," &
        " " & CType(TipoLayout.Alignment, Integer) & "," &
        " " & IIf(TipoLayout.Extended, "1", "0") & "," &
        " " & TipoLayout.Opacity.ToString
    End Function
    ''' <summary>
    ''' Saves the selected type's main row and its two images, using the same id-existence check as
    ''' SaveTipoUbicazione. It writes no layout rows and no small image. Success ends with a plain
    ''' commit, and any exception sends a rollback statement. The list is then reloaded, which also
    ''' clears the selection.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not Me.TipoUbicazione Is Nothing Then
            Try
                Dim SQL As String = ""
                If Me.TipoUbicazione.IdTipoUbicazione > 0 Then
                    SQL = "select * from tipo_ubicazione where idtipo_ubicazione = " & Me.TipoUbicazione.IdTipoUbicazione.ToString
                    Dim RS As IRecordSet = Me.Connection.ExecuteQuery(SQL)
                    If RS.EOF Then
                        Me.TipoUbicazione.IdTipoUbicazione = 0
                    End If
                    RS.Close()
                End If
                If Me.TipoUbicazione.IdTipoUbicazione = 0 Then
                    SQL = "insert into tipo_ubicazione (descr, posti, capacita, font_name, font_size, font_bold, font_italic, font_underline, fore_color, width, height)"
                    SQL += " values("
                    SQL += " '" & Me.TipoUbicazione.Descr.Replace("'", "''") & "',"
                    SQL += " " & IIf(Me.TipoUbicazione.GestionePosti, "1", "0") & ","
                    SQL += " " & Me.TipoUbicazione.Capacita.ToString & ","
                    SQL += " '" & Me.TipoUbicazione.Font.Name.Replace("'", "''") & "',"
                    SQL += " " & Me.TipoUbicazione.Font.Size.ToString().Replace(",", ".") & ","
                    SQL += " " & IIf(Me.TipoUbicazione.Font.Bold, "1", "0") & ","
                    SQL += " " & IIf(Me.TipoUbicazione.Font.Italic, "1", "0") & ","
                    SQL += " " & IIf(Me.TipoUbicazione.Font.Underline, "1", "0") & ","
                    SQL += " " & Me.TipoUbicazione.ForeColor.ToArgb & ","
                    SQL += " " & Me.TipoUbicazione.Size.Width.ToString().Replace(",", ".") & ","
                    SQL += " " & Me.TipoUbicazione.Size.Height.ToString().Replace(",", ".")
                    SQL += ")"
                    Me.TipoUbicazione.IdTipoUbicazione = Me.Connection.ExecuteNonQuery(SQL, "idtipo_ubicazione")
                Else
                    SQL = "update tipo_ubicazione"
                    SQL += " set "
                    SQL += " descr = '" & Me.TipoUbicazione.Descr.Replace("'", "''") & "',"
                    SQL += " posti = " & IIf(Me.TipoUbicazione.GestionePosti, "1", "0") & ","
                    SQL += " capacita = " & Me.TipoUbicazione.Capacita.ToString & ","
                    SQL += " font_name = '" & Me.TipoUbicazione.Font.Name.Replace("'", "''") & "',"
                    SQL += " font_size = " & Me.TipoUbicazione.Font.Size.ToString().Replace(",", ".") & ","
                    SQL += " font_bold = " & IIf(Me.TipoUbicazione.Font.Bold, "1", "0") & ","
                    SQL += " font_italic = " & IIf(Me.TipoUbicazione.Font.Italic, "1", "0") & ","
                    SQL += " font_underline = " & IIf(Me.TipoUbicazione.Font.Underline, "1", "0") & ","
                    SQL += " fore_color = " & Me.TipoUbicazione.ForeColor.ToArgb & ","
                    SQL += " width = " & Me.TipoUbicazione.Size.Width.ToString().Replace(",", ".") & ","
                    SQL += " height = " & Me.TipoUbicazione.Size.Height.ToString().Replace(",", ".")
                    SQL += " where"
                    SQL += " idtipo_ubicazione = " & Me.TipoUbicazione.IdTipoUbicazione.ToString
                    Me.Connection.ExecuteNonQuery(SQL)
                End If
                If Me.TipoUbicazione.IdTipoUbicazione > 0 Then
                    SQL = "select * from immagini_tipo_ubicazione where idtipo_ubicazione = " & Me.TipoUbicazione.IdTipoUbicazione.ToString
                    Dim RS As IRecordSet = Me.Connection.ExecuteQuery(SQL)
                    If RS.EOF Then
                        SQL = "insert into immagini_tipo_ubicazione (idtipo_ubicazione) values(" & Me.TipoUbicazione.IdTipoUbicazione.ToString & ")"
                        Me.Connection.ExecuteNonQuery(SQL)
                    End If
                    RS.Close()

                    clsReadWriteBLOB.PutImageToFieldBlob(Me.Connection, "immagini_tipo_ubicazione", "esterna", "idtipo_ubicazione = " & Me.TipoUbicazione.IdTipoUbicazione.ToString, Me.TipoUbicazione.ImmagineEsterna)
                    clsReadWriteBLOB.PutImageToFieldBlob(Me.Connection, "immagini_tipo_ubicazione", "interna", "idtipo_ubicazione = " & Me.TipoUbicazione.IdTipoUbicazione.ToString, Me.TipoUbicazione.ImmagineInterna)
                End If
                Me.Connection.ExecuteNonQuery("commit")
            Catch ex As Exception
                Me.Connection.ExecuteNonQuery("rollback")
            End Try
            Me.LoadTipiUbicazione()
        End If
    End Sub

    ''' <summary>
    ''' Deletion is refused while any ubicazione row still references this type's id. After the user
    ''' confirms, the image, layout and per-state rows are removed before the main tipo_ubicazione
    ''' row, then everything is committed and the list is reloaded.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        Dim CanGo As Boolean = True
        Dim SQL As String = ""
        CanGo = Not Me.TipoUbicazione Is Nothing
        If CanGo Then
            SQL = "select * from ubicazione where idtipo_ubicazione = " & Me.TipoUbicazione.IdTipoUbicazione.ToString
            Dim RS As IRecordSet = Me.Connection.ExecuteQuery(SQL)
            CanGo = RS.EOF
            RS.Close()
            If Not CanGo Then
                BoxMsgBox.Message("Attenzione. Questo tipo di ubicazione è utilizzato. Impossibile procedere.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
            End If
        End If
        If CanGo Then
            CanGo = BoxMsgBox.Message("Eliminare il tipo ubicazione:" & vbCrLf & Me.TipoUbicazione.Descr & " ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
        End If
        If CanGo Then
            SQL = "delete from immagini_tipo_ubicazione where idtipo_ubicazione = " & Me.TipoUbicazione.IdTipoUbicazione.ToString
            Me.Connection.ExecuteNonQuery(SQL)
            SQL = "delete from tipo_ubicazione_layout where idtipo_ubicazione = " & Me.TipoUbicazione.IdTipoUbicazione.ToString
            Me.Connection.ExecuteNonQuery(SQL)
            SQL = "delete from tipo_ubicazione_layout_stati where idtipo_ubicazione = " & Me.TipoUbicazione.IdTipoUbicazione.ToString
            Me.Connection.ExecuteNonQuery(SQL)
            SQL = "delete from tipo_ubicazione where idtipo_ubicazione = " & Me.TipoUbicazione.IdTipoUbicazione.ToString
            Me.Connection.ExecuteNonQuery(SQL)
            Me.Connection.ExecuteNonQuery("commit")
            Me.LoadTipiUbicazione()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the list from the database. Pending UI messages are processed first. The selection,
    ''' the items and the image list are then cleared, and the two fallback icons are re-added.
    ''' Types with id &gt; 0 are read in descr order, and each item gets a clsTipoUbicazione
    ''' constructed from its id. A type without an external image uses IMG_-0 when GestionePosti is
    ''' true and IMG_-1 otherwise. A type with an external image uses the key IMG_ plus its id, such
    ''' as IMG_12. Because ids are positive, that key never contains the minus sign used by the
    ''' fallback keys.
    ''' </summary>
    Private Sub LoadTipiUbicazione()
        Try
            My.Application.DoEvents()
            ' Assigning Nothing through the property disables the edit and articles buttons while
            ' the list is empty.
            Me.TipoUbicazione = Nothing
            Me.ListViewTipiUbicazione.SelectedItems.Clear()
            Me.ListViewTipiUbicazione.Items.Clear()
            Me.ImageListTipoUbicazione.Images.Clear()
            Me.ImageListTipoUbicazione.Images.Add("IMG_-0", My.Resources.homeUbicazione)
            Me.ImageListTipoUbicazione.Images.Add("IMG_-1", My.Resources.tableUbicazione)
            Me.TipoUbicazione = Nothing
            Dim ListViewItem1 As ListViewItemTipoUbicazione
            Dim SQL As String = "select * from tipo_ubicazione where idtipo_ubicazione > 0 order by descr"
            Dim RS As IRecordSet = Me.Connection.ExecuteQuery(SQL)
            While Not RS.EOF
                ListViewItem1 = New ListViewItemTipoUbicazione(New clsTipoUbicazione(CType(RS.Fields("idtipo_ubicazione").Value, Long), Me.Connection))
                If ListViewItem1.TipoUbicazione.ImmagineEsterna Is Nothing Then
                    If ListViewItem1.TipoUbicazione.GestionePosti Then
                        ListViewItem1.ImageKey = "IMG_-0"
                    Else
                        ListViewItem1.ImageKey = "IMG_-1"
                    End If
                Else
                    ' The image is added and assigned only when its key is not already present in
                    ' the image list, which was cleared at the start of this load.
                    If Me.ImageListTipoUbicazione.Images.IndexOfKey("IMG_" & ListViewItem1.TipoUbicazione.IdTipoUbicazione.ToString) = -1 Then
                        Me.ImageListTipoUbicazione.Images.Add("IMG_" & ListViewItem1.TipoUbicazione.IdTipoUbicazione.ToString, ListViewItem1.TipoUbicazione.ImmagineEsterna)
                        ListViewItem1.ImageKey = "IMG_" & ListViewItem1.TipoUbicazione.IdTipoUbicazione.ToString
                    End If
                End If
                Me.ListViewTipiUbicazione.Items.Add(ListViewItem1)
                RS.MoveNext()
            End While
            RS.Close()
            Me.ListViewTipiUbicazione.SelectedItems.Clear()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' With a pending edit and a current type, the user is asked whether to abandon the changes.
    ''' Yes clears the flag and adopts the newly selected item. No clears the list selection
    ''' instead. Without a pending edit, the first selected item becomes current. When nothing is
    ''' selected, TipoUbicazione keeps its previous value, so the buttons stay enabled for the last
    ''' chosen type.
    ''' </summary>
    Private Sub ListViewTipiUbicazione_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListViewTipiUbicazione.SelectedIndexChanged

        If Me.lEditPending And Not Me.TipoUbicazione Is Nothing Then
            If BoxMsgBox.Message("Abbandonare le modifiche ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                Me.lEditPending = False
                If Me.ListViewTipiUbicazione.SelectedItems.Count > 0 Then
                    Me.TipoUbicazione = CType(Me.ListViewTipiUbicazione.SelectedItems(0), ListViewItemTipoUbicazione).TipoUbicazione
                End If
            Else
                Me.ListViewTipiUbicazione.SelectedItems.Clear()
            End If
        Else
            If Me.ListViewTipiUbicazione.SelectedItems.Count > 0 Then
                Me.TipoUbicazione = CType(Me.ListViewTipiUbicazione.SelectedItems(0), ListViewItemTipoUbicazione).TipoUbicazione
            End If
        End If
    End Sub

    ''' <summary>
    ''' The current object is passed to the layout dialog, and on OK the object the dialog returns
    ''' is saved. Afterwards the list is always rebuilt with new clsTipoUbicazione instances read
    ''' from the database, so items reflect only what was actually saved.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEdit.Click
        If Not Me.TipoUbicazione Is Nothing Then
            Dim frmLayout As frmLayoutTipoUbicazione = New frmLayoutTipoUbicazione(Me.Connection, Me.TipoUbicazione)
            If frmLayout.ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.SaveTipoUbicazione(frmLayout.TipoUbicazione)
            End If
            frmLayout.Close()
            frmLayout.Dispose()
            Me.InitTipoUbicazioneBase()
            Me.LoadTipiUbicazione()
        End If
    End Sub

    ''' <summary>
    ''' Reads the article list for the current type, or shows a warning and stops when it comes back
    ''' as Nothing.
    ''' </summary>
    Private Sub btnARTICOLI_Click(sender As Object, e As EventArgs) Handles btnARTICOLI.Click
        If Not Me.TipoUbicazione Is Nothing Then
            Dim TipoUbicazioneListaArticoli As clsTipoUbicazioneListaArticoli =
                    clsTipoUbicazioneListaArticoli.GetTipoUbicazioneListaArticoli(Me.Connection, Me.TipoUbicazione.IdTipoUbicazione)
            If TipoUbicazioneListaArticoli Is Nothing Then
                BoxMsgBox.Message("Attenzione. Lettura articoli non effettuata.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                Exit Sub
            End If
            Dim Ok As Boolean
            Dim Annullato As Boolean
            ' Repeats until the user cancels, a save succeeds, or the user declines to retry. For
            ' example, OK followed by a failed Save leaves Ok and Annullato both False, so the
            ' retry question is shown. Answering Yes reopens the dialog with the list object read
            ' before the loop.
            Do
                Ok = False
                Annullato = False
                Dim frm As frmTipoUbicazioneArticoli =
                    New frmTipoUbicazioneArticoli(Me.Connection, TipoUbicazioneListaArticoli)
                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Ok = clsTipoUbicazioneListaArticoli.Save(Me.Connection, frm.TipoUbicazioneListaArticoli)
                Else
                    Annullato = True
                End If
                frm.Close()
                frm.Dispose()
            Loop While Not Annullato AndAlso Not Ok AndAlso BoxMsgBox.MessageQuestion("Salvataggio non effettuato. Riprovare ?",
                                                                        MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
        End If
    End Sub

    ''' <summary>
    ''' A ListViewItem that keeps its clsTipoUbicazione, so the selection handler can recover the
    ''' object. The item displays Descr in white smoke on black.
    ''' </summary>
    Private Class ListViewItemTipoUbicazione
        Inherits ListViewItem
        Public Sub New(ByVal TipoUbicazione As clsTipoUbicazione)
            MyBase.ForeColor = System.Drawing.Color.WhiteSmoke
            MyBase.BackColor = System.Drawing.Color.Black
            Me.oTipoUbicazione = TipoUbicazione
            MyBase.Text = TipoUbicazione.Descr
        End Sub
        Private oTipoUbicazione As clsTipoUbicazione

        Public Property TipoUbicazione() As clsTipoUbicazione
            Get
                Return Me.oTipoUbicazione
            End Get
            Set(ByVal value As clsTipoUbicazione)
                Me.oTipoUbicazione = value
            End Set
        End Property

    End Class
#End Region

End Class
