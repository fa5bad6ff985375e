' Draws a round menu as a custom-painted control. Every change to layout goes through Disponi,
' which recomputes each option's Area and repaints: setting Options or OptionParent, AddOption, a
' resize, or an animation tick. OnPaint and Disegna draw from those Areas, and OnMouseClick
' hit-tests them. Two timers share the option list: tmrAnimazione steps nPasso from 0 up to
' nPassiAnimazione, and tmrBlink toggles options whose Blink flag CheckBlink set. CheckBlink runs
' only after SetConnection, so the connection must be set before AddOption.
Imports Priradex.Data

''' <summary>
''' The launcher's round menu: the options (clsCircleMenuSingleOption, in key order) stand on a circle
''' around the centre option (OptionParent). A click on an enabled option or on the centre one selects it
''' and raises SelectionChanged. StartAnimazione brings the options out from the centre onto the circle.
''' </summary>
Public Class usrCircleMenu
    Inherits System.Windows.Forms.UserControl

    Public Enum DefTipoAnimazione
        CircolareOrario
    End Enum

    Public Event SelectionChanged(ByVal SingleOption As clsCircleMenuSingleOption)

    ''' <summary>
    ''' Keyed by option Key; AddOption with a key already present replaces that entry instead of
    ''' adding a second one.
    ''' </summary>
    Private oOptions As New SortedList
    Private oOptionParent As clsCircleMenuSingleOption = Nothing
    Private oSelectedOption As clsCircleMenuSingleOption = Nothing
    Private oConnection As IConnection = Nothing
    ''' <summary>
    ''' Fifteen steps at a nominal 15 ms each make the whole animation last about 225 ms.
    ''' </summary>
    Private WithEvents tmrAnimazione As New Timer With {.Interval = 15}
    Private WithEvents tmrBlink As New Timer With {.Interval = 500}
    Private Const nPassiAnimazione As Integer = 15
    ''' <summary>
    ''' Starts at the last step so progress is 1 and options sit on the full circle until
    ''' StartAnimazione is called.
    ''' </summary>
    Private nPasso As Integer = nPassiAnimazione

    Public Property CurrentMenuOption As String = ""
    Public Property RootMenu As String = ""
    Public Property TipoAnimazione As DefTipoAnimazione = DefTipoAnimazione.CircolareOrario
    Public Property ImageSize As Size = New Size(0, 0)
    Public Property IsFixedImageSize As Boolean = False
    Public Property BackGroundImageMenu As Image = Nothing

    Public Sub New()
        SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        Me.Size = New Size(700, 700)
        ' The blink timer runs from construction until Dispose; its ticks repaint only while some
        ' option blinks.
        tmrBlink.Start()
    End Sub

    Public Property Options As SortedList
        Get
            Return oOptions
        End Get
        Set(ByVal value As SortedList)
            ' Nothing is replaced by an empty list so the layout, paint and click loops never meet
            ' a null collection.
            oOptions = If(value, New SortedList)
            Disponi()
        End Set
    End Property

    Public Property OptionParent As clsCircleMenuSingleOption
        Get
            Return oOptionParent
        End Get
        Set(ByVal value As clsCircleMenuSingleOption)
            oOptionParent = value
            Disponi()
        End Set
    End Property

    Public Property SelectedOption As clsCircleMenuSingleOption
        Get
            Return oSelectedOption
        End Get
        Set(ByVal value As clsCircleMenuSingleOption)
            ' Unlike a click, setting this neither relays out nor raises SelectionChanged.
            oSelectedOption = value
        End Set
    End Property

    ''' <summary>
    ''' The connection on which the options' alerts are read: an option whose key, without its number
    ''' prefix, is a MENU_ITEM_CODE of EVO_MENU_ITEMS_BLINK (written by 009's schema check) blinks with
    ''' DESCR_QUERY while the row's QUERY returns rows.
    ''' </summary>
    Public Sub SetConnection(ByVal Connection As IConnection)
        oConnection = Connection
    End Sub

    Private Sub CheckBlink(ByVal SingleOption As clsCircleMenuSingleOption)
        ' Without a connection the option keeps whatever Blink state it arrived with.
        If oConnection Is Nothing Then Exit Sub
        ' Any exception from either query ends the check and leaves the option's blink state as it
        ' was.
        Try
            ' Takes the text after the first underscore; with no underscore IndexOf gives -1, so
            ' the whole key is used.
            Dim cCode As String = SingleOption.Key.Substring(SingleOption.Key.IndexOf("_") + 1)
            Dim oRs As IRecordSet = oConnection.ExecuteQuery("SELECT DESCR_QUERY, QUERY FROM EVO_MENU_ITEMS_BLINK WHERE MENU_ITEM_CODE = :pMENU_ITEM_CODE", New clsParameters(":pMENU_ITEM_CODE", cCode))
            If Not oRs.EOF AndAlso Not oRs.Fields("QUERY").IsNull Then
                Dim cDescr As String = oRs.Fields("DESCR_QUERY").Value.ToString
                ' The QUERY column holds SQL text as UTF-8 bytes; it is decoded and run, and any
                ' returned row turns Blink on.
                Dim oRsQuery As IRecordSet = oConnection.ExecuteQuery(System.Text.Encoding.UTF8.GetString(CType(oRs.Fields("QUERY").Value, Byte())))
                SingleOption.Blink = Not oRsQuery.EOF
                SingleOption.BlinkText = cDescr
                oRsQuery.Close()
            End If
            oRs.Close()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub AddOption(ByVal SingleOption As clsCircleMenuSingleOption)
        ' Checked before storing so the first paint already shows the option's blink state.
        CheckBlink(SingleOption)
        oOptions(SingleOption.Key) = SingleOption
        Disponi()
    End Sub

    Public Sub ResetMenu()
        tmrAnimazione.Stop()
        ' Back to the last step so a later Disponi places options on the full circle rather than
        ' at the centre.
        nPasso = nPassiAnimazione
        oOptions.Clear()
        oOptionParent = Nothing
        oSelectedOption = Nothing
        ' Only a repaint is needed, since no option is left to place.
        Invalidate()
    End Sub

    Public Sub StartAnimazione()
        ' Step 0 gives radius 0, so every option starts at the centre, a quarter turn back from
        ' its final angle.
        nPasso = 0
        Disponi()
        tmrAnimazione.Start()
    End Sub

    Private Sub tmrAnimazione_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrAnimazione.Tick
        nPasso += 1
        ' The tick that reaches the last step stops the timer but still calls Disponi, so the
        ' final layout is drawn at progress 1.
        If nPasso >= nPassiAnimazione Then
            tmrAnimazione.Stop()
        End If
        Disponi()
    End Sub

    Private Sub tmrBlink_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrBlink.Tick
        Dim lBlink As Boolean = False
        For Each de As DictionaryEntry In oOptions
            Dim oOpt As clsCircleMenuSingleOption = de.Value
            If oOpt.Blink Then
                ' Each blinking option flips every 500 ms; Disegna shows BlinkText while IsBlinked
                ' and Desc otherwise.
                oOpt.IsBlinked = Not oOpt.IsBlinked
                lBlink = True
            End If
        Next
        If lBlink Then Invalidate()
    End Sub

    Private Function DimensioneImmagine(ByVal oOpt As clsCircleMenuSingleOption) As Size
        ' The fixed size applies only when both sides are positive; otherwise the image's own size
        ' is used, or an 80x80 box when there is no image.
        If IsFixedImageSize AndAlso ImageSize.Width > 0 AndAlso ImageSize.Height > 0 Then Return ImageSize
        If oOpt.Image IsNot Nothing Then Return oOpt.Image.Size
        Return New Size(80, 80)
    End Function

    ''' <summary>
    ''' Places each option's Area: the first at the top, the others clockwise at equal angles. While the
    ''' animation runs the circle grows from the centre and turns clockwise into place.
    ''' </summary>
    Private Sub Disponi()
        ' VB's / on integers yields a Double, so step 7 gives about 0.467 and not 0.
        Dim nProgresso As Double = nPasso / nPassiAnimazione
        Dim oCentro As New Point(ClientSize.Width \ 2, ClientSize.Height \ 2)
        Dim nMax As Integer = 0
        For Each de As DictionaryEntry In oOptions
            nMax = Math.Max(nMax, Math.Max(DimensioneImmagine(de.Value).Width, DimensioneImmagine(de.Value).Height))
        Next
        ' Leaves room inside the control for the largest image and a line of text. For 700x700,
        ' 80-pixel images and font height 15, the full radius is 350 - 40 - 15 - 4 = 291.
        Dim nRaggio As Double = (Math.Min(ClientSize.Width, ClientSize.Height) / 2 - nMax / 2 - Font.Height - 4) * nProgresso
        Dim nIndice As Integer = 0
        For Each de As DictionaryEntry In oOptions
            Dim oOpt As clsCircleMenuSingleOption = de.Value
            Dim oSize As Size = DimensioneImmagine(oOpt)
            ' Index 0 sits at -π/2, the top, because screen y grows downward. With 4 options,
            ' index 1 is at 0, the right side, so the order runs clockwise. At progress 0 every
            ' angle is a further quarter turn back. With no options the loop body never runs, so
            ' Count is never zero here.
            Dim nAngolo As Double = -Math.PI / 2 + 2 * Math.PI * nIndice / oOptions.Count - (1 - nProgresso) * Math.PI / 2
            oOpt.Area = New Rectangle(CInt(oCentro.X + nRaggio * Math.Cos(nAngolo) - oSize.Width / 2), CInt(oCentro.Y + nRaggio * Math.Sin(nAngolo) - oSize.Height / 2), oSize.Width, oSize.Height)
            nIndice += 1
        Next
        If oOptionParent IsNot Nothing Then
            Dim oSize As Size = DimensioneImmagine(oOptionParent)
            ' The centre option always sits at the centre and takes no part in the animation.
            oOptionParent.Area = New Rectangle(oCentro.X - oSize.Width \ 2, oCentro.Y - oSize.Height \ 2, oSize.Width, oSize.Height)
        End If
        Invalidate()
    End Sub

    Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
        MyBase.OnSizeChanged(e)
        Disponi()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        If BackGroundImageMenu IsNot Nothing Then
            e.Graphics.DrawImage(BackGroundImageMenu, ClientRectangle)
        End If
        For Each de As DictionaryEntry In oOptions
            Disegna(e.Graphics, de.Value)
        Next
        ' Drawn last so it covers options that overlap the centre early in the animation.
        If oOptionParent IsNot Nothing Then Disegna(e.Graphics, oOptionParent)
    End Sub

    Private Sub Disegna(ByVal g As Graphics, ByVal oOpt As clsCircleMenuSingleOption)
        If oOpt.Image IsNot Nothing Then
            If oOpt.Enabled Then
                g.DrawImage(oOpt.Image, oOpt.Area)
            Else
                ' The image is first scaled to Area in a temporary bitmap, which Using disposes on
                ' every paint.
                Using oGrigia As New Bitmap(oOpt.Image, oOpt.Area.Size)
                    ControlPaint.DrawImageDisabled(g, oGrigia, oOpt.Area.X, oOpt.Area.Y, Color.Transparent)
                End Using
            End If
        End If
        Dim cText As String = If(oOpt.Blink AndAlso oOpt.IsBlinked, oOpt.BlinkText, oOpt.Desc)
        ' Text box under the image, 40 px wider on each side and two lines tall; WordBreak wraps
        ' longer captions into it.
        Dim oRect As New Rectangle(oOpt.Area.X - 40, oOpt.Area.Bottom, oOpt.Area.Width + 80, Font.Height * 2)
        TextRenderer.DrawText(g, cText, Font, oRect, If(oOpt.Enabled, Color.White, Color.Gray), TextFormatFlags.HorizontalCenter Or TextFormatFlags.WordBreak)
    End Sub

    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        If e.Button <> MouseButtons.Left Then Exit Sub
        Dim oScelta As clsCircleMenuSingleOption = Nothing
        ' The centre is tested first, so it wins over any option overlapping it.
        If oOptionParent IsNot Nothing AndAlso oOptionParent.Area.Contains(e.Location) Then
            oScelta = oOptionParent
        Else
            For Each de As DictionaryEntry In oOptions
                ' The loop never exits early, so where Areas overlap, the last option in key order
                ' wins.
                If CType(de.Value, clsCircleMenuSingleOption).Area.Contains(e.Location) Then oScelta = de.Value
            Next
        End If
        ' A click on a disabled option, or on empty space, changes nothing and raises no event.
        If oScelta IsNot Nothing AndAlso oScelta.Enabled Then
            oSelectedOption = oScelta
            RaiseEvent SelectionChanged(oScelta)
        End If
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            tmrAnimazione.Dispose()
            tmrBlink.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
