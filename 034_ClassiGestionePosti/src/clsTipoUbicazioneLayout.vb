' Builds the display layout for one location type: a standard part, four labelled parts (name,
' seat, time, state) and one item per row state, held in a SortedList keyed by
' StatoRigaUbicazione. The parameterless constructor fills hard-coded defaults. Getlayout starts
' from those defaults and overwrites them from TIPO_UBICAZIONE_LAYOUT, a single row whose columns
' are told apart by the prefix GetValueFromFields applies, and from TIPO_UBICAZIONE_LAYOUT_STATI,
' one row per state. The second constructor builds the defaults, then copies into itself
' everything Getlayout returns. Parts are clsTipoUbicazioneLayoutItem objects passed by reference,
' so the loaded layout and its copy share them.
Imports System.Drawing
Imports System.Windows.Forms
Imports Priradex.Data


Public Class clsTipoUbicazioneLayout


    Private oStandardLayout As clsTipoUbicazioneLayoutItem = Nothing
    Private oNameLayout As clsTipoUbicazioneLayoutItem = Nothing
    Private oSeatLayout As clsTipoUbicazioneLayoutItem = Nothing
    Private oTimeLayout As clsTipoUbicazioneLayoutItem = Nothing
    Private oStateLayout As clsTipoUbicazioneLayoutItem = Nothing
    ''' <summary>
    ''' Keyed by StatoRigaUbicazione values, so enumeration follows the enum's numeric order; each
    ''' value is the item used for a location in that state.
    ''' </summary>
    Private oStatiLayout As New SortedList


    Public Sub New()

        ' The standard part keeps every clsTipoUbicazioneLayoutItem default: visible,
        ' MiddleCenter, Tahoma bold 10, border size 2.
        Standard = New clsTipoUbicazioneLayoutItem()


        ' Name is the only part given FlatStyle.Standard; Getlayout reapplies it after loading,
        ' because a freshly read item would fall back to Flat.
        Name = New clsTipoUbicazioneLayoutItem()
        Name.Visible = True
        Name.Alignment = ContentAlignment.BottomCenter
        Name.Extended = True
        Name.ForeColor = Color.Yellow
        Name.BackColor = Color.DarkGray
        Name.Opacity = 100
        Name.FlatStyle = FlatStyle.Standard

        Seat = New clsTipoUbicazioneLayoutItem()
        Seat.Visible = True
        Seat.Alignment = ContentAlignment.TopLeft
        Seat.Extended = False
        Seat.ForeColor = Color.WhiteSmoke
        Seat.BackColor = Color.Red
        Seat.Opacity = 100
        Seat.FlatStyle = FlatStyle.Flat

        Time = New clsTipoUbicazioneLayoutItem()
        Time.Visible = True
        Time.Alignment = ContentAlignment.TopRight
        Time.Extended = False
        Time.ForeColor = Color.WhiteSmoke
        Time.BackColor = Color.Red
        Time.Opacity = 100
        Time.FlatStyle = FlatStyle.Flat

        ' State starts hidden, and its settings are the template copied into every per-state item
        ' below, so they must be set before the loop runs.
        State = New clsTipoUbicazioneLayoutItem()
        State.Visible = False
        State.Alignment = ContentAlignment.MiddleLeft
        State.Extended = False
        State.ForeColor = Color.WhiteSmoke
        State.BackColor = Color.Red
        State.Opacity = 100
        State.FlatStyle = FlatStyle.Flat

        StatiLayout.Clear()

        ' Adds one entry per enum value; Getlayout depends on this because it only replaces keys
        ' that already exist.
        For Each oStato As ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione In [Enum].GetValues(GetType(ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione))

            Dim oRigaStato As New clsTipoUbicazioneLayoutItem
            oRigaStato.Visible = State.Visible
            oRigaStato.Alignment = State.Alignment
            oRigaStato.Extended = State.Extended
            oRigaStato.ForeColor = State.ForeColor
            oRigaStato.BackColor = State.BackColor
            oRigaStato.Opacity = State.Opacity
            oRigaStato.ImageVisible = True
            oRigaStato.FlatStyle = State.FlatStyle

            ' States not listed here keep no image and carry only the template settings.
            Select Case oStato
                Case ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Prenotato
                    ' The reservation resource is an icon, so it is turned into a Bitmap through
                    ' its handle; the other resources are assigned as images directly.
                    oRigaStato.Image = Bitmap.FromHicon(My.Resources.reservation.Handle)
                Case ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Occupato
                    oRigaStato.Image = My.Resources.Occupato
                Case ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Bloccato
                    oRigaStato.Image = My.Resources.lock
                Case ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Conto
                    oRigaStato.Image = My.Resources.DaFatturare
                Case ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.RichiestaConto
                    oRigaStato.Image = My.Resources.AttesaConto
                Case ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Pagamento
                    oRigaStato.Image = My.Resources.Pagamento



            End Select

            ' SortedList.Add throws on an existing key, so the Clear above must leave the list
            ' empty before the loop starts.
            StatiLayout.Add(oStato, oRigaStato)

        Next

    End Sub

    Public Sub New(ByVal IdTipoUbicazione As Long, ByVal Connection As IConnection)
        ' Defaults are built here and then replaced wholesale by the parts Getlayout returns,
        ' which themselves start from the same defaults.
        Me.New()
        Dim oLayout As clsTipoUbicazioneLayout = Getlayout(IdTipoUbicazione, Connection)

        ' These copy references, not clones, so changing a property on oLayout.Name changes this
        ' instance's Name too.
        Standard = oLayout.Standard
        Name = oLayout.Name
        Seat = oLayout.Seat
        Time = oLayout.Time
        State = oLayout.State

        ' Entries go into this instance's own SortedList rather than into oLayout's list, so
        ' adding or removing keys here leaves oLayout untouched; the item objects are still
        ' shared.
        StatiLayout.Clear()
        Dim enumerator As IDictionaryEnumerator = oLayout.StatiLayout.GetEnumerator

        Do While enumerator.MoveNext
            Dim entry As DictionaryEntry = CType(enumerator.Current, DictionaryEntry)
            StatiLayout.Add(entry.Key, entry.Value)
        Loop


    End Sub

    ''' <summary>
    ''' Returns a default layout overlaid with whatever values are stored for the location type.
    ''' With no TIPO_UBICAZIONE_LAYOUT row, the labelled parts keep the constructor defaults. Any
    ''' exception stops loading and returns the object as filled so far, without reporting the
    ''' failure.
    ''' </summary>
    Public Shared Function Getlayout(ByVal IdTipoUbicazione As Long, ByVal Connection As IConnection) As clsTipoUbicazioneLayout

        Dim oReturn As clsTipoUbicazioneLayout = New clsTipoUbicazioneLayout

        Try

            Dim oSQL As String

            oSQL = "Select * from TIPO_UBICAZIONE_LAYOUT where IDTIPO_UBICAZIONE = " + IdTipoUbicazione.ToString
            Dim oRs As IRecordSet = Connection.ExecuteQuery(oSQL)
            If Not oRs.EOF Then
                ' An empty prefix reads the unprefixed columns (backcolor, forecolor, font_*,
                ' border_*) into the standard part.
                oReturn.Standard = GetValueFromFields(oRs, "")
                ' Each part is replaced by a fresh item, so a null column falls back to the item
                ' defaults, not to this class's per-part defaults; e.g. a null name_align gives
                ' MiddleCenter rather than BottomCenter.
                oReturn.Name = GetValueFromFields(oRs, "name")
                ' The table holds no flat style, so the Name part's Standard style is restored
                ' here; Seat, Time and State keep the item default Flat.
                oReturn.Name.FlatStyle = FlatStyle.Standard
                oReturn.Seat = GetValueFromFields(oRs, "seat")
                oReturn.Time = GetValueFromFields(oRs, "time")
                ' Loading State does not rebuild StatiLayout; the per-state items still carry the
                ' template values of the default State.
                oReturn.State = GetValueFromFields(oRs, "state")
            End If
            oRs.Close()


            oSQL = "Select * from TIPO_UBICAZIONE_LAYOUT_STATI where IDTIPO_UBICAZIONE = " + IdTipoUbicazione.ToString
            oRs = Connection.ExecuteQuery(oSQL)
            While Not oRs.EOF

                ' idstato is parsed as a 64-bit integer and then cast to the enum; a non-numeric
                ' value throws and ends all further loading through the Catch.
                Dim oKey As clsUbicazioneInVendita.StatoRigaUbicazione = CType(Int64.Parse(oRs.Fields("idstato").Value.ToString()), clsUbicazioneInVendita.StatoRigaUbicazione)
                ' Rows whose idstato is not already a key in StatiLayout are skipped.
                If oReturn.StatiLayout.ContainsKey(oKey) Then
                    ' A fresh item replaces the default one and starts from item defaults rather
                    ' than the State template, so it has no Image: a state configured in the table
                    ' loses the icon set in the constructor.
                    Dim oRigaStato As New clsTipoUbicazioneLayoutItem
                    If Not oRs.Fields("visible").IsNull Then
                        ' Only a stored 1 makes the state visible; 0, any other number and null
                        ' all hide it.
                        oRigaStato.Visible = oRs.Fields("visible").Value = 1
                    Else
                        oRigaStato.Visible = False
                    End If
                    If Not oRs.Fields("backcolor").IsNull Then
                        ' The integer is a packed ARGB value with alpha in the top byte, so a
                        ' stored value whose top byte is zero gives a fully transparent color.
                        oRigaStato.BackColor = Color.FromArgb(Integer.Parse(oRs.Fields("backcolor").Value.ToString()))
                    End If

                    If Not oRs.Fields("forecolor").IsNull Then
                        oRigaStato.ForeColor = Color.FromArgb(Integer.Parse(oRs.Fields("forecolor").Value.ToString()))
                    End If

                    If Not oRs.Fields("align").IsNull Then
                        oRigaStato.Alignment = CType(oRs.Fields("align").Value, ContentAlignment)
                    End If
                    If Not oRs.Fields("extend").IsNull Then
                        oRigaStato.Extended = oRs.Fields("extend").Value = 1
                    End If
                    If Not oRs.Fields("opacity").IsNull Then
                        oRigaStato.Opacity = Integer.Parse(oRs.Fields("opacity").Value.ToString())
                    End If
                    ' Font columns are read only when font_name is present; size defaults to 10
                    ' and each style flag to off, so a name alone gives a regular 10-point font.
                    Dim oFontName As String = ""
                    Dim oFontSize As Single = 10
                    Dim oFontBold As Boolean = False
                    Dim oFontItalic As Boolean = False
                    Dim oFontunderline As Boolean = False
                    If Not oRs.Fields("font_name").IsNull Then
                        oFontName = oRs.Fields("font_name").Value.ToString()
                        If Not oRs.Fields("font_size").IsNull Then
                            oFontSize = CType(oRs.Fields("font_size").Value, Single)
                        End If
                        If Not oRs.Fields("font_bold").IsNull Then
                            oFontBold = (oRs.Fields("font_bold").Value = 1)
                        End If
                        If Not oRs.Fields("font_italic").IsNull Then
                            oFontItalic = (oRs.Fields("font_italic").Value = 1)
                        End If
                        If Not oRs.Fields("font_underline").IsNull Then
                            oFontunderline = (oRs.Fields("font_underline").Value = 1)
                        End If

                        ' The eight branches cover every combination of the three flags, each
                        ' OR-ing the matching FontStyle members; e.g. bold = 1, italic null and
                        ' underline = 1 gives Bold Or Underline.
                        If Not oFontBold And Not oFontItalic And Not oFontunderline Then
                            oRigaStato.Font = New Font(oFontName, oFontSize)
                        ElseIf Not oFontBold And Not oFontItalic And oFontunderline Then
                            oRigaStato.Font = New Font(oFontName, oFontSize, FontStyle.Underline)
                        ElseIf Not oFontBold And oFontItalic And Not oFontunderline Then
                            oRigaStato.Font = New Font(oFontName, oFontSize, FontStyle.Italic)
                        ElseIf Not oFontBold And oFontItalic And oFontunderline Then
                            oRigaStato.Font = New Font(oFontName, oFontSize, FontStyle.Italic Or FontStyle.Underline)
                        ElseIf oFontBold And Not oFontItalic And Not oFontunderline Then
                            oRigaStato.Font = New Font(oFontName, oFontSize, FontStyle.Bold)
                        ElseIf oFontBold And Not oFontItalic And oFontunderline Then
                            oRigaStato.Font = New Font(oFontName, oFontSize, FontStyle.Bold Or FontStyle.Underline)
                        ElseIf oFontBold And oFontItalic And Not oFontunderline Then
                            oRigaStato.Font = New Font(oFontName, oFontSize, FontStyle.Bold Or FontStyle.Italic)
                        ElseIf oFontBold And oFontItalic And oFontunderline Then
                            oRigaStato.Font = New Font(oFontName, oFontSize, FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline)
                        End If
                    End If
                    ' SetByIndex replaces only the value, keeping the key and its sorted position.
                    oReturn.StatiLayout.SetByIndex(oReturn.StatiLayout.IndexOfKey(oKey), oRigaStato)

                End If


                oRs.MoveNext()
            End While
            oRs.Close()

        Catch ex As Exception

        End Try


        Return oReturn

    End Function

    ''' <summary>
    ''' Builds one item from the current record of oRS, which must already be positioned on a row. A
    ''' non-empty prefix selects columns named prefix_column; the empty prefix selects the standard
    ''' part's own column set. Any column not read, or read as null, leaves the item default.
    ''' </summary>
    Public Shared Function GetValueFromFields(ByVal oRS As IRecordSet, ByVal cPrefix As String) As clsTipoUbicazioneLayoutItem

        Dim oreturn As New clsTipoUbicazioneLayoutItem

        ' E.g. "seat" becomes "seat_", so columns are read as seat_visible, seat_backcolor and so
        ' on, while "" stays "".
        Dim oPrefix As String = IIf(cPrefix = "", "", cPrefix + "_")

        ' The standard part reads only colors here; visible and opacity exist only as prefixed
        ' columns, so Standard always stays visible with opacity 100.
        If oPrefix.Trim() = "" Then
            If Not oRS.Fields(oPrefix + "backcolor").IsNull Then
                oreturn.BackColor = Color.FromArgb(Int32.Parse(oRS.Fields(oPrefix + "backcolor").Value.ToString()))
            End If
            If Not oRS.Fields(oPrefix + "forecolor").IsNull Then
                oreturn.ForeColor = Color.FromArgb(Int32.Parse(oRS.Fields(oPrefix + "forecolor").Value.ToString()))
            End If
        Else
            If Not oRS.Fields(oPrefix + "visible").IsNull Then
                oreturn.Visible = oRS.Fields(oPrefix + "visible").Value = 1
            Else
                ' A null visible column hides the part, whereas a missing layout row leaves the
                ' part at its constructor default.
                oreturn.Visible = False
            End If
            If Not oRS.Fields(oPrefix + "backcolor").IsNull Then
                oreturn.BackColor = Color.FromArgb(Int32.Parse(oRS.Fields(oPrefix + "backcolor").Value.ToString()))
            End If
            If Not oRS.Fields(oPrefix + "forecolor").IsNull Then
                oreturn.ForeColor = Color.FromArgb(Int32.Parse(oRS.Fields(oPrefix + "forecolor").Value.ToString()))
            End If
            If Not oRS.Fields(oPrefix + "opacity").IsNull Then
                oreturn.Opacity = Integer.Parse(oRS.Fields(oPrefix + "opacity").Value.ToString())
            End If
        End If


        Dim oFontName As String = ""
        Dim oFontSize As Single = 10
        Dim oFontBold As Boolean = False
        Dim oFontItalic As Boolean = False
        Dim oFontunderline As Boolean = False
        ' Follows the same font rules as the per-state rows in Getlayout; without font_name the
        ' shared Tahoma default stays in place.
        If Not oRS.Fields(oPrefix + "font_name").IsNull Then
            oFontName = oRS.Fields(oPrefix + "font_name").Value.ToString()
            If Not oRS.Fields(oPrefix + "font_size").IsNull Then
                oFontSize = CType(oRS.Fields(oPrefix + "font_size").Value, Single)
            End If
            If Not oRS.Fields(oPrefix + "font_bold").IsNull Then
                oFontBold = (oRS.Fields(oPrefix + "font_bold").Value = 1)
            End If
            If Not oRS.Fields(oPrefix + "font_italic").IsNull Then
                oFontItalic = (oRS.Fields(oPrefix + "font_italic").Value = 1)
            End If
            If Not oRS.Fields(oPrefix + "font_underline").IsNull Then
                oFontunderline = (oRS.Fields(oPrefix + "font_underline").Value = 1)
            End If

            If Not oFontBold And Not oFontItalic And Not oFontunderline Then
                oreturn.Font = New Font(oFontName, oFontSize)
            ElseIf Not oFontBold And Not oFontItalic And oFontunderline Then
                oreturn.Font = New Font(oFontName, oFontSize, FontStyle.Underline)
            ElseIf Not oFontBold And oFontItalic And Not oFontunderline Then
                oreturn.Font = New Font(oFontName, oFontSize, FontStyle.Italic)
            ElseIf Not oFontBold And oFontItalic And oFontunderline Then
                oreturn.Font = New Font(oFontName, oFontSize, FontStyle.Italic Or FontStyle.Underline)
            ElseIf oFontBold And Not oFontItalic And Not oFontunderline Then
                oreturn.Font = New Font(oFontName, oFontSize, FontStyle.Bold)
            ElseIf oFontBold And Not oFontItalic And oFontunderline Then
                oreturn.Font = New Font(oFontName, oFontSize, FontStyle.Bold Or FontStyle.Underline)
            ElseIf oFontBold And oFontItalic And Not oFontunderline Then
                oreturn.Font = New Font(oFontName, oFontSize, FontStyle.Bold Or FontStyle.Italic)
            ElseIf oFontBold And oFontItalic And oFontunderline Then
                oreturn.Font = New Font(oFontName, oFontSize, FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline)
            End If

        End If

        ' Alignment and extend are read only for prefixed parts, so the standard part keeps
        ' MiddleCenter and stays not extended.
        If oPrefix.Trim() <> "" Then
            If Not oRS.Fields(oPrefix + "align").IsNull Then
                oreturn.Alignment = CType(oRS.Fields(oPrefix + "align").Value, ContentAlignment)
            End If
            If Not oRS.Fields(oPrefix + "extend").IsNull Then
                oreturn.Extended = oRS.Fields(oPrefix + "extend").Value = 1
            End If
        End If


        ' Border settings exist only as unprefixed columns, so only the standard part gets stored
        ' borders; prefixed parts keep size 2, WhiteSmoke and Orange.
        If oPrefix.Trim() = "" Then

            If Not oRS.Fields("border_size").IsNull Then
                oreturn.BorderSize = CType(oRS.Fields("border_size").Value, Single)
            End If
            If Not oRS.Fields("border_color").IsNull Then
                oreturn.BorderColor = Color.FromArgb(Int32.Parse(oRS.Fields("border_color").Value.ToString()))
            End If
            If Not oRS.Fields("border_color_selected").IsNull Then
                oreturn.BorderColorSelected = Color.FromArgb(Int32.Parse(oRS.Fields("border_color_selected").Value.ToString()))
            End If

        End If


        Return oreturn

    End Function


    Public Property Standard() As clsTipoUbicazioneLayoutItem
        Get
            Return oStandardLayout
        End Get
        Set(ByVal value As clsTipoUbicazioneLayoutItem)
            oStandardLayout = value
        End Set
    End Property

    Public Property Name() As clsTipoUbicazioneLayoutItem
        Get
            Return oNameLayout
        End Get
        Set(ByVal value As clsTipoUbicazioneLayoutItem)
            oNameLayout = value
        End Set
    End Property

    Public Property Seat() As clsTipoUbicazioneLayoutItem
        Get
            Return oSeatLayout
        End Get
        Set(ByVal value As clsTipoUbicazioneLayoutItem)
            oSeatLayout = value
        End Set
    End Property

    Public Property Time() As clsTipoUbicazioneLayoutItem
        Get
            Return oTimeLayout
        End Get
        Set(ByVal value As clsTipoUbicazioneLayoutItem)
            oTimeLayout = value
        End Set
    End Property

    Public Property State() As clsTipoUbicazioneLayoutItem
        Get
            Return oStateLayout
        End Get
        Set(ByVal value As clsTipoUbicazioneLayoutItem)
            oStateLayout = value
        End Set
    End Property

    ''' <summary>
    ''' Lookups in Getlayout pass StatoRigaUbicazione keys, so a list assigned here should use the
    ''' same key type; SortedList cannot compare keys of different types.
    ''' </summary>
    Public Property StatiLayout() As SortedList
        Get
            Return oStatiLayout
        End Get
        Set(ByVal value As SortedList)
            oStatiLayout = value
        End Set
    End Property


End Class
