' Holds the layout and appearance of one editable property, in three parts: an overall box, a
' description label and an input control, each with size, position, colors and font, plus an input
' kind and a format string. LoadStileProprieta first resets the visual settings to fixed defaults.
' Then, when a connection, a positive IdProprieta and a non-blank Table are present, it overwrites
' them from the database row keyed by IdProprieta and IdModello. Save writes the same values back,
' choosing insert or update by first querying for that key, inside a transaction. Table,
' IdProprieta, IdModello and Connection must be set before either call, and the parameterized
' constructors set them and load at once.
Imports System.Drawing
Imports Priradex.Data

Namespace ClassiArticoli
    ''' <summary>
    ''' With no NonSerialized markers, every field below is part of the serialized state, including
    ''' the connection field and the three Font objects.
    ''' </summary>
    <Serializable()> _
    Public Class clsStileProprieta

        ''' <summary>
        ''' Values are persisted as plain integers in the "tipo" column: Save concatenates InputType
        ''' as its number, for example TextBox gives 2, and LoadStileProprieta converts it back with
        ''' CInt. The field default is Label, but LoadStileProprieta resets it to TextBox before
        ''' reading.
        ''' </summary>
        Public Enum MultiEditInputType

            ''' <summary>
            ''' Proprietà editabile di sola lettura (labelbox)
            ''' </summary>
            Label = 1
            ''' <summary>
            ''' Proprietà editabile di testo
            ''' </summary>
            TextBox = 2
            ''' <summary>
            ''' Proprietà editabile multi valore  
            ''' </summary>
            ComboBox = 3
            ''' <summary>
            ''' Proprietà editabile si/no
            ''' </summary>
            CheckBox = 4
            ''' <summary>
            ''' Proprietà editabile tipo data (datapicker)
            ''' </summary>
            DateTimePicker = 5
        End Enum

        ''' <summary>
        ''' Shared by LoadStileProprieta and Save; LoadStileProprieta skips the database entirely
        ''' while this is Nothing.
        ''' </summary>
        Private oConnection As IConnection = Nothing

        ''' <summary>
        ''' Concatenated directly into every query as the table name; LoadStileProprieta treats a
        ''' blank value as nothing to read.
        ''' </summary>
        Private cTable As String = ""

        ''' <summary>
        ''' Second half of the row key together with IdProprieta; it stays 0 unless set, so the two-
        ''' and three-argument constructors match rows whose idmodello is 0.
        ''' </summary>
        Private nIdModello As Long = 0

        ''' <summary>
        ''' Must be greater than 0 for LoadStileProprieta to read and for Save to write.
        ''' </summary>
        Private nIdProprieta As Long = 0

        Private nTipo As MultiEditInputType = MultiEditInputType.Label

        ''' <summary>
        ''' Overall box settings, kept in the width, height, left, top, fore_color, back_color and
        ''' font_* columns.
        ''' </summary>
        Private nWidth As Single = 0
        Private nHeight As Single = 0
        Private nLeft As Single = 0
        Private nTop As Single = 0
        Private nBackColor As Color = Color.White
        Private nForeColor As Color = Color.Black
        Private oFont As New Font("Tahoma", 10, FontStyle.Regular)

        ''' <summary>
        ''' Description label settings, kept in the desc_* columns. DescAlign is held here only:
        ''' LoadStileProprieta never reads it, and Save always writes MiddleLeft in its place.
        ''' </summary>
        Private nDescWidth As Single = 0
        Private nDescHeight As Single = 0
        Private nDescLeft As Single = 0
        Private nDescTop As Single = 0
        Private nDescBackColor As Color = Color.White
        Private nDescForeColor As Color = Color.Black
        Private oDescFont As New Font("Tahoma", 10, FontStyle.Regular)
        Private oDescAlign As ContentAlignment = ContentAlignment.MiddleLeft

        ''' <summary>
        ''' Input control settings, kept in the control_* columns; InputControlAlign, like
        ''' DescAlign, is not read or written by the database methods.
        ''' </summary>
        Private nInputControlWidth As Single = 0
        Private nInputControlHeight As Single = 0
        Private nInputControlLeft As Single = 0
        Private nInputControlTop As Single = 0
        Private nInputControlBackColor As Color = Color.White
        Private nInputControlForeColor As Color = Color.Black
        Private oInputControlFont As New Font("Tahoma", 10, FontStyle.Regular)
        Private oInputControlAlign As ContentAlignment = ContentAlignment.MiddleLeft

        ''' <summary>
        ''' Mask string stored in the "format" column and examined character by character by the
        ''' IsMask properties; the empty default makes all of them False.
        ''' </summary>
        Private cFormat As String = ""

        ''' <summary>
        ''' Leaves every field at its initializer and touches no database; the caller sets
        ''' properties and then calls LoadStileProprieta or Save.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' No connection is set here, so the load only applies the defaults and never queries.
        ''' </summary>
        Public Sub New(ByVal Table As String, ByVal IdProprieta As Long)
            Me.Table = Table
            Me.IdProprieta = IdProprieta
            LoadStileProprieta()
        End Sub

        ''' <summary>
        ''' IdModello stays 0, so the load looks for the row with idmodello = 0.
        ''' </summary>
        Public Sub New(ByVal Table As String, ByVal IdProprieta As Long, ByVal Connection As IConnection)
            Me.Table = Table
            Me.IdProprieta = IdProprieta
            Me.Connection = Connection
            LoadStileProprieta()
        End Sub

        ''' <summary>
        ''' Sets the full key and the connection before loading, so the load can read the exact row
        ''' for this property and model.
        ''' </summary>
        Public Sub New(ByVal Table As String, ByVal IdProprieta As Long, ByVal IdModello As Long, ByVal Connection As IConnection)
            Me.Table = Table
            Me.IdProprieta = IdProprieta
            Me.IdModello = IdModello
            Me.Connection = Connection
            LoadStileProprieta()
        End Sub

        ''' <summary>
        ''' Works in two stages: first every visual setting except Format is reset to defaults,
        ''' then, if the guard passes, each non-null column overwrites its property. A missing row
        ''' or a failed read therefore leaves the defaults. These defaults differ from the field
        ''' initializers: background is WhiteSmoke rather than White, and InputType is TextBox
        ''' rather than Label.
        ''' </summary>
        Public Sub LoadStileProprieta()
            Dim oFontName As String = "Tahoma"
            Dim nFontSize As Long = 10
            Dim oFontStyle As FontStyle = FontStyle.Regular

            ' All three parts start with the same WhiteSmoke background and black text, so a row
            ' with null color columns shows one uniform scheme.
            Me.BackColor = Color.WhiteSmoke : Me.ForeColor = Color.Black
            Me.DescBackColor = Me.BackColor : Me.DescForeColor = Me.ForeColor
            Me.InputControlBackColor = Me.BackColor : Me.InputControlForeColor = Me.ForeColor

            Me.Width = 0 : Me.Height = 0 : Me.Left = 0 : Me.Top = 0
            Me.DescWidth = 0 : Me.DescHeight = 0 : Me.DescLeft = 0 : Me.DescTop = 0
            ' The control inherits the description's size and sits just below it; because the
            ' description was just zeroed, this gives width 0, height 0 and top 0 + 0 + 2 = 2.
            Me.InputControlWidth = Me.DescWidth
            Me.InputControlHeight = Me.DescHeight
            Me.InputControlLeft = 0
            Me.InputControlTop = Me.DescTop + Me.DescHeight + 2

            ' Three separate Font instances are built, so changing one part's font later does not
            ' replace the font of another part.
            Me.Font = New Font(oFontName, nFontSize, oFontStyle)
            Me.DescFont = New Font(oFontName, nFontSize, oFontStyle)
            Me.InputControlFont = New Font(oFontName, nFontSize, oFontStyle)
            Me.InputType = MultiEditInputType.TextBox

            ' AndAlso stops at the first failing test, so Table.Trim runs only once a connection
            ' and a positive IdProprieta are present; if any test fails, the defaults above stay
            ' in place.
            If (Not Me.Connection Is Nothing) AndAlso Me.IdProprieta > 0 AndAlso Me.Table.Trim <> "" Then
                Try
                    ' Only the first row returned for this key is used.
                    Dim cQuery As String = "select * from " & Me.Table & " where " & _
                        " idproprieta = " & Me.IdProprieta.ToString & " and " & _
                        " idmodello = " & Me.IdModello.ToString

                    Dim oRs As IRecordSet = Me.Connection.ExecuteQuery(cQuery)
                    ' An empty result is not treated as an error; the object simply keeps its
                    ' defaults.
                    If Not oRs.EOF Then
                        If Not oRs.Fields("tipo").IsNull Then
                            ' The integer is stored in the enum as is, so a value outside 1 to 5
                            ' is kept without any check.
                            Me.InputType = CInt(oRs.Fields("tipo").Value)
                        End If

                        ' Format is not among the reset values above, so when this column is null
                        ' a reload keeps whatever Format held before.
                        If Not oRs.Fields("format").IsNull Then
                            Me.Format = oRs.Fields("format").Value
                        End If

                        If Not oRs.Fields("width").IsNull Then
                            Me.Width = CSng(oRs.Fields("width").Value)
                        End If

                        If Not oRs.Fields("height").IsNull Then
                            Me.Height = CSng(oRs.Fields("height").Value)
                        End If

                        If Not oRs.Fields("left").IsNull Then
                            Me.Left = CSng(oRs.Fields("left").Value)
                        End If

                        If Not oRs.Fields("top").IsNull Then
                            Me.Top = CSng(oRs.Fields("top").Value)
                        End If

                        If Not oRs.Fields("fore_color").IsNull Then
                            ' Colors are stored as signed 32-bit ARGB integers, the same form Save
                            ' writes with ToArgb; for example -16777216 reads back as opaque
                            ' black.
                            Me.ForeColor = Color.FromArgb(CInt(oRs.Fields("fore_color").Value))
                        End If

                        If Not oRs.Fields("back_color").IsNull Then
                            Me.BackColor = Color.FromArgb(CInt(oRs.Fields("back_color").Value))
                        End If
                        ' Name, size and style are reset before each of the three font groups, so
                        ' a bold flag or size read for one part cannot carry over into the next.
                        oFontName = "Tahoma" : nFontSize = 10 : oFontStyle = FontStyle.Regular
                        If Not oRs.Fields("font_name").IsNull Then
                            oFontName = oRs.Fields("font_name").Value.ToString
                        End If

                        If Not oRs.Fields("font_size").IsNull Then
                            ' nFontSize is a Long, so a stored fractional size is rounded to a
                            ' whole number here before the Font is built.
                            nFontSize = oRs.Fields("font_size").Value
                        End If

                        ' Only a value equal to 1 turns the flag on; any other non-null value
                        ' leaves it off. Each style flag is a distinct bit added at most once, so
                        ' += acts as a bitwise Or, for example Bold 1 + Italic 2 + Underline 4 =
                        ' 7.
                        If Not oRs.Fields("font_bold").IsNull AndAlso oRs.Fields("font_bold").Value = 1 Then
                            oFontStyle += FontStyle.Bold
                        End If

                        If Not oRs.Fields("font_italic").IsNull AndAlso oRs.Fields("font_italic").Value = 1 Then
                            oFontStyle += FontStyle.Italic
                        End If

                        If Not oRs.Fields("font_underline").IsNull AndAlso oRs.Fields("font_underline").Value = 1 Then
                            oFontStyle += FontStyle.Underline
                        End If
                        ' The font is built only after name, size and all three flags are known,
                        ' because a Font's properties cannot be changed after creation.
                        Me.Font = New Font(oFontName, nFontSize, oFontStyle)

                        ' The description group repeats the same null-checked pattern, reading the
                        ' desc_ columns into the Desc properties.
                        If Not oRs.Fields("desc_width").IsNull Then
                            Me.DescWidth = CSng(oRs.Fields("desc_width").Value)
                        End If

                        If Not oRs.Fields("desc_height").IsNull Then
                            Me.DescHeight = CSng(oRs.Fields("desc_height").Value)
                        End If

                        If Not oRs.Fields("desc_left").IsNull Then
                            Me.DescLeft = CSng(oRs.Fields("desc_left").Value)
                        End If

                        If Not oRs.Fields("desc_top").IsNull Then
                            Me.DescTop = CSng(oRs.Fields("desc_top").Value)
                        End If

                        If Not oRs.Fields("desc_fore_color").IsNull Then
                            Me.DescForeColor = Color.FromArgb(CInt(oRs.Fields("desc_fore_color").Value))
                        End If

                        If Not oRs.Fields("desc_back_color").IsNull Then
                            Me.DescBackColor = Color.FromArgb(CInt(oRs.Fields("desc_back_color").Value))
                        End If
                        ' Reset again so the description font starts from Tahoma 10 regular,
                        ' whatever the main font used.
                        oFontName = "Tahoma" : nFontSize = 10 : oFontStyle = FontStyle.Regular
                        If Not oRs.Fields("desc_font_name").IsNull Then
                            oFontName = oRs.Fields("desc_font_name").Value.ToString
                        End If

                        If Not oRs.Fields("desc_font_size").IsNull Then
                            nFontSize = oRs.Fields("desc_font_size").Value
                        End If

                        If Not oRs.Fields("desc_font_bold").IsNull AndAlso oRs.Fields("desc_font_bold").Value = 1 Then
                            oFontStyle += FontStyle.Bold
                        End If

                        If Not oRs.Fields("desc_font_italic").IsNull AndAlso oRs.Fields("desc_font_italic").Value = 1 Then
                            oFontStyle += FontStyle.Italic
                        End If

                        If Not oRs.Fields("desc_font_underline").IsNull AndAlso oRs.Fields("desc_font_underline").Value = 1 Then
                            oFontStyle += FontStyle.Underline
                        End If
                        ' Built only after all desc_font_ columns have been read.
                        Me.DescFont = New Font(oFontName, nFontSize, oFontStyle)

                        ' Where these columns are null, the control keeps the values set at the
                        ' top, so its top remains 2 rather than following a loaded desc_top.
                        If Not oRs.Fields("control_width").IsNull Then
                            Me.InputControlWidth = CSng(oRs.Fields("control_width").Value)
                        End If

                        If Not oRs.Fields("control_height").IsNull Then
                            Me.InputControlHeight = CSng(oRs.Fields("control_height").Value)
                        End If

                        If Not oRs.Fields("control_left").IsNull Then
                            Me.InputControlLeft = CSng(oRs.Fields("control_left").Value)
                        End If

                        If Not oRs.Fields("control_top").IsNull Then
                            Me.InputControlTop = CSng(oRs.Fields("control_top").Value)
                        End If

                        If Not oRs.Fields("control_fore_color").IsNull Then
                            Me.InputControlForeColor = Color.FromArgb(CInt(oRs.Fields("control_fore_color").Value))
                        End If

                        If Not oRs.Fields("control_back_color").IsNull Then
                            Me.InputControlBackColor = Color.FromArgb(CInt(oRs.Fields("control_back_color").Value))
                        End If
                        ' Reset again so the control font does not inherit the description's name,
                        ' size or style.
                        oFontName = "Tahoma" : nFontSize = 10 : oFontStyle = FontStyle.Regular
                        If Not oRs.Fields("control_font_name").IsNull Then
                            oFontName = oRs.Fields("control_font_name").Value.ToString
                        End If

                        If Not oRs.Fields("control_font_size").IsNull Then
                            nFontSize = oRs.Fields("control_font_size").Value
                        End If

                        If Not oRs.Fields("control_font_bold").IsNull AndAlso oRs.Fields("control_font_bold").Value = 1 Then
                            oFontStyle += FontStyle.Bold
                        End If

                        If Not oRs.Fields("control_font_italic").IsNull AndAlso oRs.Fields("control_font_italic").Value = 1 Then
                            oFontStyle += FontStyle.Italic
                        End If

                        If Not oRs.Fields("control_font_underline").IsNull AndAlso oRs.Fields("control_font_underline").Value = 1 Then
                            oFontStyle += FontStyle.Underline
                        End If
                        ' Built only after all control_font_ columns have been read.
                        Me.InputControlFont = New Font(oFontName, nFontSize, oFontStyle)
                    End If
                    ' Reached only when no exception occurs. The empty Catch ends the read at the
                    ' failing field, leaving earlier properties loaded and later ones at their
                    ' defaults, and the caller receives no signal.
                    oRs.Close()
                Catch ex As Exception

                End Try
            End If
        End Sub

        ''' <summary>
        ''' Returns True only when the insert or update reports at least one affected row. It
        ''' returns False when IdProprieta is not positive (nothing is written), when no row is
        ''' affected, or when an exception occurs inside the Try.
        ''' </summary>
        Public Function Save() As Boolean
            Dim bRet As Boolean = False
            Dim cQuery As String = ""
            Dim lExists As Boolean = False

            ' The existence check runs before the Try and before the IdProprieta test, so it
            ' queries even for an IdProprieta of 0, and any error it raises reaches the caller
            ' instead of becoming False.
            cQuery = "select * from " & Me.Table
            cQuery += " where "
            cQuery += " idproprieta = " & Me.IdProprieta.ToString
            cQuery += " and"
            cQuery += " idmodello = " & Me.IdModello.ToString
            Dim oRs As IRecordSet = Me.Connection.ExecuteQuery(cQuery)
            ' Decides between insert and update; any row for the key counts as existing.
            lExists = (Not oRs.EOF)
            oRs.Close()

            Try
                If Me.IdProprieta > 0 Then
                    ' The single statement runs inside a transaction that is closed below
                    ' according to the affected-row count.
                    Me.Connection.BeginTransaction()
                    cQuery = ""

                    If Not lExists Then
                        ' The values list further down must follow this column list one for one.
                        ' The bold, underline, italic order here differs from the read order in
                        ' LoadStileProprieta but matches in both lists of this statement.
                        cQuery = "insert into " & Me.Table
                        cQuery += " ("
                        cQuery += " idproprieta,"
                        cQuery += " idmodello,"
                        cQuery += " tipo,"
                        cQuery += " width,"
                        cQuery += " height,"
                        cQuery += " left,"
                        cQuery += " top,"
                        cQuery += " fore_color,"
                        cQuery += " back_color,"
                        cQuery += " font_name,"
                        cQuery += " font_size,"
                        cQuery += " font_bold,"
                        cQuery += " font_underline,"
                        cQuery += " font_italic,"
                        cQuery += " desc_width,"
                        cQuery += " desc_height,"
                        cQuery += " desc_left,"
                        cQuery += " desc_top,"
                        cQuery += " desc_fore_color,"
                        cQuery += " desc_back_color,"
                        cQuery += " desc_font_name,"
                        cQuery += " desc_font_size,"
                        cQuery += " desc_font_bold,"
                        cQuery += " desc_font_underline,"
                        cQuery += " desc_font_italic,"
                        cQuery += " desc_align,"
                        cQuery += " desc_text_align,"
                        cQuery += " desc_visible,"
                        cQuery += " control_width,"
                        cQuery += " control_height,"
                        cQuery += " control_left,"
                        cQuery += " control_top,"
                        cQuery += " control_fore_color,"
                        cQuery += " control_back_color,"
                        cQuery += " control_font_name,"
                        cQuery += " control_font_size,"
                        cQuery += " control_font_bold,"
                        cQuery += " control_font_underline,"
                        cQuery += " control_font_italic,"
                        cQuery += " control_align,"
                        cQuery += " control_text_align,"
                        cQuery += " format"
                        cQuery += " )"
                        cQuery += " values"
                        cQuery += " ("
                        cQuery += Me.IdProprieta.ToString & ","
                        cQuery += Me.IdModello.ToString & ","
                        ' Concatenating the enum writes its integer value, for example 2 for
                        ' TextBox.
                        cQuery += Me.InputType & ","
                        ' Single.ToString follows the current culture, so the comma is replaced to
                        ' give the SQL a dot decimal separator, for example "12,5" becomes 12.5;
                        ' the default format has no group separators that could collide with this
                        ' replacement.
                        cQuery += Me.Width.ToString.Replace(",", ".") & ","
                        cQuery += Me.Height.ToString.Replace(",", ".") & ","
                        cQuery += Me.Left.ToString.Replace(",", ".") & ","
                        cQuery += Me.Top.ToString.Replace(",", ".") & ","
                        ' Signed ARGB integers, the same form LoadStileProprieta turns back with
                        ' Color.FromArgb.
                        cQuery += Me.ForeColor.ToArgb.ToString & ","
                        cQuery += Me.BackColor.ToArgb.ToString & ","
                        ' Single quotes inside the name are doubled before quoting, so a name such
                        ' as a'b is written as 'a''b'.
                        cQuery += "'" & Me.Font.Name.Replace("'", "''") & "',"
                        cQuery += Me.Font.Size.ToString.Replace(",", ".") & ","
                        ' Flags are written as "1" or "0", matching the "= 1" test used when
                        ' loading.
                        cQuery += IIf(Me.Font.Bold, "1", "0") & ","
                        cQuery += IIf(Me.Font.Underline, "1", "0") & ","
                        cQuery += IIf(Me.Font.Italic, "1", "0") & ","
                        cQuery += Me.DescWidth.ToString.Replace(",", ".") & ","
                        cQuery += Me.DescHeight.ToString.Replace(",", ".") & ","
                        cQuery += Me.DescLeft.ToString.Replace(",", ".") & ","
                        cQuery += Me.DescTop.ToString.Replace(",", ".") & ","
                        cQuery += Me.DescForeColor.ToArgb.ToString & ","
                        cQuery += Me.DescBackColor.ToArgb.ToString & ","
                        cQuery += "'" & Me.DescFont.Name.Replace("'", "''") & "',"
                        cQuery += Me.DescFont.Size.ToString.Replace(",", ".") & ","
                        cQuery += IIf(Me.DescFont.Bold, "1", "0") & ","
                        cQuery += IIf(Me.DescFont.Underline, "1", "0") & ","
                        cQuery += IIf(Me.DescFont.Italic, "1", "0") & ","
                        ' Both alignment columns are always written as MiddleLeft, whose integer
                        ' value is 16, whatever DescAlign holds.
                        cQuery += ContentAlignment.MiddleLeft & ","
                        cQuery += ContentAlignment.MiddleLeft & ","
                        ' desc_visible is always written as 1; no property of this class holds it.
                        cQuery += "1" & ","
                        cQuery += Me.InputControlWidth.ToString.Replace(",", ".") & ","
                        cQuery += Me.InputControlHeight.ToString.Replace(",", ".") & ","
                        cQuery += Me.InputControlLeft.ToString.Replace(",", ".") & ","
                        cQuery += Me.InputControlTop.ToString.Replace(",", ".") & ","
                        cQuery += Me.InputControlForeColor.ToArgb.ToString & ","
                        cQuery += Me.InputControlBackColor.ToArgb.ToString & ","
                        cQuery += "'" & Me.InputControlFont.Name.Replace("'", "''") & "',"
                        cQuery += Me.InputControlFont.Size.ToString.Replace(",", ".") & ","
                        cQuery += IIf(Me.InputControlFont.Bold, "1", "0") & ","
                        cQuery += IIf(Me.InputControlFont.Underline, "1", "0") & ","
                        cQuery += IIf(Me.InputControlFont.Italic, "1", "0") & ","
                        cQuery += ContentAlignment.MiddleLeft & ","
                        cQuery += ContentAlignment.MiddleLeft & ","
                        ' Format is written as a quoted string with inner quotes doubled, like the
                        ' font names.
                        cQuery += "'" & Me.Format.Replace("'", "''") & "'"
                        cQuery += " )"
                    Else
                        ' The update rewrites every style column for the existing key and leaves
                        ' idproprieta and idmodello unchanged.
                        cQuery = "update " & Me.Table
                        cQuery += " set "
                        cQuery += " tipo = " & Me.InputType & ","
                        cQuery += " width = " & Me.Width.ToString.Replace(",", ".") & ","
                        cQuery += " height = " & Me.Height.ToString.Replace(",", ".") & ","
                        cQuery += " left = " & Me.Left.ToString.Replace(",", ".") & ","
                        cQuery += " top = " & Me.Top.ToString.Replace(",", ".") & ","
                        cQuery += " fore_color = " & Me.ForeColor.ToArgb.ToString & ","
                        cQuery += " back_color = " & Me.BackColor.ToArgb.ToString & ","
                        cQuery += " font_name = '" & Me.Font.Name.Replace("'", "''") & "',"
                        cQuery += " font_size = " & Me.Font.Size.ToString.Replace(",", ".") & ","
                        cQuery += " font_bold = " & IIf(Me.Font.Bold, "1", "0") & ","
                        cQuery += " font_underline = " & IIf(Me.Font.Underline, "1", "0") & ","
                        cQuery += " font_italic = " & IIf(Me.Font.Italic, "1", "0") & ","
                        cQuery += " desc_width = " & Me.DescWidth.ToString.Replace(",", ".") & ","
                        cQuery += " desc_height = " & Me.DescHeight.ToString.Replace(",", ".") & ","
                        cQuery += " desc_left = " & Me.DescLeft.ToString.Replace(",", ".") & ","
                        cQuery += " desc_top = " & Me.DescTop.ToString.Replace(",", ".") & ","
                        cQuery += " desc_fore_color = " & Me.DescForeColor.ToArgb.ToString & ","
                        cQuery += " desc_back_color = " & Me.DescBackColor.ToArgb.ToString & ","
                        cQuery += " desc_font_name = '" & Me.DescFont.Name.Replace("'", "''") & "',"
                        cQuery += " desc_font_size = " & Me.DescFont.Size.ToString.Replace(",", ".") & ","
                        cQuery += " desc_font_bold = " & IIf(Me.DescFont.Bold, "1", "0") & ","
                        cQuery += " desc_font_underline = " & IIf(Me.DescFont.Underline, "1", "0") & ","
                        cQuery += " desc_font_italic = " & IIf(Me.DescFont.Italic, "1", "0") & ","
                        ' As in the insert, the alignment and visibility columns get fixed values
                        ' rather than DescAlign or InputControlAlign.
                        cQuery += " desc_align = " & ContentAlignment.MiddleLeft & ","
                        cQuery += " desc_text_align = " & ContentAlignment.MiddleLeft & ","
                        cQuery += " desc_visible = 1,"
                        cQuery += " control_width = " & Me.InputControlWidth.ToString.Replace(",", ".") & ","
                        cQuery += " control_height = " & Me.InputControlHeight.ToString.Replace(",", ".") & ","
                        cQuery += " control_left = " & Me.InputControlLeft.ToString.Replace(",", ".") & ","
                        cQuery += " control_top = " & Me.InputControlTop.ToString.Replace(",", ".") & ","
                        cQuery += " control_fore_color = " & Me.InputControlForeColor.ToArgb.ToString & ","
                        cQuery += " control_back_color = " & Me.InputControlBackColor.ToArgb.ToString & ","
                        cQuery += " control_font_name = '" & Me.InputControlFont.Name.Replace("'", "''") & "',"
                        cQuery += " control_font_size = " & Me.InputControlFont.Size.ToString.Replace(",", ".") & ","
                        cQuery += " control_font_bold = " & IIf(Me.InputControlFont.Bold, "1", "0") & ","
                        cQuery += " control_font_underline = " & IIf(Me.InputControlFont.Underline, "1", "0") & ","
                        cQuery += " control_font_italic = " & IIf(Me.InputControlFont.Italic, "1", "0") & ","
                        cQuery += " control_align = " & ContentAlignment.MiddleLeft & ","
                        cQuery += " control_text_align = " & ContentAlignment.MiddleLeft & ","
                        cQuery += " format = '" & Me.Format.Replace("'", "''") & "'"
                        cQuery += " where "
                        cQuery += " idproprieta = " & Me.IdProprieta.ToString
                        cQuery += " and"
                        cQuery += " idmodello = " & Me.IdModello.ToString
                    End If

                    ' Success is measured by the affected-row count; an update that matches no row
                    ' returns False even though the earlier check found one.
                    bRet = (Me.Connection.ExecuteNonQuery(cQuery, False) > 0)

                    If bRet Then
                        ' The transaction is ended only on success; zero affected rows rolls the
                        ' statement back.
                        Me.Connection.EndTransaction()
                    Else
                        Me.Connection.RollBack()
                    End If
                End If
            Catch ex As Exception
                ' Any exception after the existence check, whether while building the statement or
                ' executing it, rolls back and turns the result into False instead of propagating.
                Me.Connection.RollBack()
                bRet = False
            End Try

            Return bRet
        End Function
        ''' <summary>
        ''' Setting this does not reload anything; LoadStileProprieta must be called again to apply
        ''' a new connection.
        ''' </summary>
        Public Property Connection() As IConnection
            Get
                Return Me.oConnection
            End Get
            Set(ByVal Value As IConnection)
                Me.oConnection = Value
            End Set
        End Property

        ''' <summary>
        ''' Used unquoted in every query, so it must be a valid table name as written.
        ''' </summary>
        Public Property Table() As String
            Get
                Return Me.cTable
            End Get
            Set(ByVal Value As String)
                Me.cTable = Value
            End Set
        End Property

        ''' <summary>
        ''' Changing the key after loading makes the next Save target the new key, inserting there
        ''' if no row exists.
        ''' </summary>
        Public Property IdModello() As Long
            Get
                Return Me.nIdModello
            End Get
            Set(ByVal Value As Long)
                Me.nIdModello = Value
            End Set
        End Property

        Public Property IdProprieta() As Long
            Get
                Return Me.nIdProprieta
            End Get
            Set(ByVal Value As Long)
                Me.nIdProprieta = Value
            End Set
        End Property

        Public Property InputType() As MultiEditInputType
            Get
                Return Me.nTipo
            End Get
            Set(ByVal Value As MultiEditInputType)
                Me.nTipo = Value
            End Set
        End Property

        Public Property Width() As Single
            Get
                Return Me.nWidth
            End Get
            Set(ByVal Value As Single)
                Me.nWidth = Value
            End Set
        End Property

        Public Property Height() As Single
            Get
                Return Me.nHeight
            End Get
            Set(ByVal Value As Single)
                Me.nHeight = Value
            End Set
        End Property

        Public Property Left() As Single
            Get
                Return Me.nLeft
            End Get
            Set(ByVal Value As Single)
                Me.nLeft = Value
            End Set
        End Property

        Public Property Top() As Single
            Get
                Return Me.nTop
            End Get
            Set(ByVal Value As Single)
                Me.nTop = Value
            End Set
        End Property

        Public Property ForeColor() As Color
            Get
                Return Me.nForeColor
            End Get
            Set(ByVal Value As Color)
                Me.nForeColor = Value
            End Set
        End Property

        Public Property BackColor() As Color
            Get
                Return Me.nBackColor
            End Get
            Set(ByVal Value As Color)
                Me.nBackColor = Value
            End Set
        End Property

        ''' <summary>
        ''' Stores the given Font reference itself, so the caller and this object share one
        ''' instance; LoadStileProprieta replaces it with a new Font instead of modifying it.
        ''' </summary>
        Public Property Font() As Font
            Get
                Return Me.oFont
            End Get
            Set(ByVal Value As Font)
                Me.oFont = Value
            End Set
        End Property

        Public Property DescWidth() As Single
            Get
                Return Me.nDescWidth
            End Get
            Set(ByVal Value As Single)
                Me.nDescWidth = Value
            End Set
        End Property

        Public Property DescHeight() As Single
            Get
                Return Me.nDescHeight
            End Get
            Set(ByVal Value As Single)
                Me.nDescHeight = Value
            End Set
        End Property

        Public Property DescLeft() As Single
            Get
                Return Me.nDescLeft
            End Get
            Set(ByVal Value As Single)
                Me.nDescLeft = Value
            End Set
        End Property

        Public Property DescTop() As Single
            Get
                Return Me.nDescTop
            End Get
            Set(ByVal Value As Single)
                Me.nDescTop = Value
            End Set
        End Property

        Public Property DescForeColor() As Color
            Get
                Return Me.nDescForeColor
            End Get
            Set(ByVal Value As Color)
                Me.nDescForeColor = Value
            End Set
        End Property

        Public Property DescBackColor() As Color
            Get
                Return Me.nDescBackColor
            End Get
            Set(ByVal Value As Color)
                Me.nDescBackColor = Value
            End Set
        End Property

        Public Property DescFont() As Font
            Get
                Return Me.oDescFont
            End Get
            Set(ByVal Value As Font)
                Me.oDescFont = Value
            End Set
        End Property

        ''' <summary>
        ''' Held only in memory: LoadStileProprieta leaves it unchanged and Save writes MiddleLeft
        ''' instead of this value.
        ''' </summary>
        Public Property DescAlign() As ContentAlignment
            Get
                Return Me.oDescAlign
            End Get
            Set(ByVal Value As ContentAlignment)
                Me.oDescAlign = Value
            End Set
        End Property

        Public Property InputControlWidth() As Single
            Get
                Return Me.nInputControlWidth
            End Get
            Set(ByVal Value As Single)
                Me.nInputControlWidth = Value
            End Set
        End Property

        Public Property InputControlHeight() As Single
            Get
                Return Me.nInputControlHeight
            End Get
            Set(ByVal Value As Single)
                Me.nInputControlHeight = Value
            End Set
        End Property

        Public Property InputControlLeft() As Single
            Get
                Return Me.nInputControlLeft
            End Get
            Set(ByVal Value As Single)
                Me.nInputControlLeft = Value
            End Set
        End Property

        Public Property InputControlTop() As Single
            Get
                Return Me.nInputControlTop
            End Get
            Set(ByVal Value As Single)
                Me.nInputControlTop = Value
            End Set
        End Property

        Public Property InputControlForeColor() As Color
            Get
                Return Me.nInputControlForeColor
            End Get
            Set(ByVal Value As Color)
                Me.nInputControlForeColor = Value
            End Set
        End Property

        Public Property InputControlBackColor() As Color
            Get
                Return Me.nInputControlBackColor
            End Get
            Set(ByVal Value As Color)
                Me.nInputControlBackColor = Value
            End Set
        End Property

        Public Property InputControlFont() As Font
            Get
                Return Me.oInputControlFont
            End Get
            Set(ByVal Value As Font)
                Me.oInputControlFont = Value
            End Set
        End Property

        ''' <summary>
        ''' Like DescAlign, kept in memory only and not used by LoadStileProprieta or Save.
        ''' </summary>
        Public Property InputControlAlign() As ContentAlignment
            Get
                Return Me.oInputControlAlign
            End Get
            Set(ByVal Value As ContentAlignment)
                Me.oInputControlAlign = Value
            End Set
        End Property

        ''' <summary>
        ''' Not cleared by LoadStileProprieta, so it changes only when the format column is non-null
        ''' or the caller sets it.
        ''' </summary>
        Public Property Format() As String
            Get
                Return Me.cFormat
            End Get
            Set(ByVal Value As String)
                Me.cFormat = Value
            End Set
        End Property

        ''' <summary>
        ''' Runs the same key lookup as Save's existence check without needing an instance. If the
        ''' query or Close throws, the empty Catch lets the function end without a Return, so it
        ''' yields the Boolean default False, the same answer as no row.
        ''' </summary>
        Public Shared Function ExistStyle(ByVal Table As String, ByVal IdProprieta As Long, ByVal IdModello As Long, ByVal Connection As IConnection) As Boolean
            Try
                Dim cQuery As String = "select * from " & Table & " where IDPROPRIETA = " & IdProprieta.ToString & " and IDMODELLO = " & IdModello.ToString
                Dim oRs As IRecordSet = Connection.ExecuteQuery(cQuery)
                Dim lExist As Boolean = Not oRs.EOF
                oRs.Close()
                Return lExist
            Catch ex As Exception
            End Try
        End Function

        ''' <summary>
        ''' Each IsMask property tests for its characters independently, so one format can satisfy
        ''' several at once, for example "99-AA" is both IsMaskOnlyNumber and IsMaskAlphaNumeric.
        ''' Here "CCC" gives True and "999" gives False.
        ''' </summary>
        Public ReadOnly Property IsMaskFree() As Boolean
            Get
                Return Me.Format.Contains("C") OrElse Me.Format.Contains("c")
            End Get
        End Property

        Public ReadOnly Property IsMaskOnlyAplha() As Boolean
            Get
                ' The result is True when Format contains "?" or "L". An empty Format gives False.
                ' The two properties below have the same shape.
                Return Me.Format.Contains("?") OrElse Me.Format.Contains("L")
            End Get
        End Property

        ''' <summary>
        ''' True when the format has any "9" or "0", for example "00/00/0000"; other characters in
        ''' the same format do not change the result.
        ''' </summary>
        Public ReadOnly Property IsMaskOnlyNumber() As Boolean
            Get
                Return Me.Format.Contains("9") OrElse Me.Format.Contains("0")
            End Get
        End Property

        ''' <summary>
        ''' True on any "A" or "&amp;", so "&amp;&amp;&amp;" and "AA-99" both qualify.
        ''' </summary>
        Public ReadOnly Property IsMaskAlphaNumeric() As Boolean
            Get
                Return Me.Format.Contains("A") OrElse Me.Format.Contains("&")
            End Get
        End Property

        ''' <summary>
        ''' Only "&gt;" is tested, for example "&gt;LLL" gives True; a format may hold both "&gt;"
        ''' and "&lt;", making this and IsMaskOnlyLower True together.
        ''' </summary>
        Public ReadOnly Property IsMaskOnlyUpper() As Boolean
            Get
                Return Me.Format.Contains(">")
            End Get
        End Property

        ''' <summary>
        ''' Only "&lt;" is tested; an empty Format gives False, as for every IsMask property.
        ''' </summary>
        Public ReadOnly Property IsMaskOnlyLower() As Boolean
            Get
                Return Me.Format.Contains("<")
            End Get
        End Property

    End Class

End Namespace
