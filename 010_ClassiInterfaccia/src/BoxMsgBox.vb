''' <summary>
''' The suite's touch message box. Message and its variants show frmMsgBoxInternal (buttons and
''' icon from MsgBoxStyle, white text on black unless colours are given) and return the pressed
''' button; MessageMenuFreeResult shows frmBoxMenu and returns the OptionResult of the chosen
''' option, or "" when it is closed without a choice. Texts are translated through
''' clsCulturMessages unless Translate is False. A module, so that the screens call its members
''' both as BoxMsgBox.Message and, importing ClassiInterfaccia, as Message.
''' </summary>
Public Module BoxMsgBox

    Public Function Message(ByVal Text As String, Optional ByVal Style As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal TextAlign As ContentAlignment = ContentAlignment.MiddleCenter) As MsgBoxResult
        Return Message(True, Text, Style, Color.WhiteSmoke, Color.Black, TextAlign)
    End Function

    ''' <summary>
    ''' TextAlign is required here: with a style given as a sum (MsgBoxStyle.YesNo + MsgBoxStyle.Question
    ''' is an Integer), a three-argument call must reach the form above only.
    ''' </summary>
    Public Function Message(ByVal Translate As Boolean, ByVal Text As String, ByVal Style As MsgBoxStyle, ByVal TextAlign As ContentAlignment) As MsgBoxResult
        Return Message(Translate, Text, Style, Color.WhiteSmoke, Color.Black, TextAlign)
    End Function

    Public Function Message(ByVal Translate As Boolean, ByVal Text As String, ByVal Style As MsgBoxStyle, ByVal ForeColor As Color, ByVal BackColor As Color, Optional ByVal TextAlign As ContentAlignment = ContentAlignment.MiddleCenter) As MsgBoxResult
        Using frm As New frmMsgBoxInternal
            Return frm.MsgBox(Text, ForeColor, BackColor, Style, TextAlign, Translate)
        End Using
    End Function

    Public Function MessageQuestion(ByVal Text As String, Optional ByVal Style As MsgBoxStyle = MsgBoxStyle.YesNo, Optional ByVal TextAlign As ContentAlignment = ContentAlignment.MiddleCenter) As MsgBoxResult
        Return Message(Text, Style Or MsgBoxStyle.Question, TextAlign)
    End Function

    Public Function MessageExclamation(ByVal Text As String, Optional ByVal Style As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal TextAlign As ContentAlignment = ContentAlignment.MiddleCenter) As MsgBoxResult
        Return Message(Text, Style Or MsgBoxStyle.Exclamation, TextAlign)
    End Function

    Public Function MessageInfo(ByVal Text As String, Optional ByVal Style As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal TextAlign As ContentAlignment = ContentAlignment.MiddleCenter) As MsgBoxResult
        Return Message(Text, Style Or MsgBoxStyle.Information, TextAlign)
    End Function

    ''' <summary>
    ''' Like Message, brought in front of every window and activated.
    ''' </summary>
    Public Function TopMostMessage(ByVal Text As String, Optional ByVal Style As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal TextAlign As ContentAlignment = ContentAlignment.MiddleCenter) As MsgBoxResult
        Using frm As New frmMsgBoxInternal
            frm.TopMost = True
            AddHandler frm.Shown, Sub(sender As Object, e As EventArgs) CType(sender, Form).Activate()
            Return frm.MsgBox(Text, Color.WhiteSmoke, Color.Black, Style, TextAlign)
        End Using
    End Function

    Public Function MessageMenuFreeResult(ByVal Title As String, ByVal Message As String, ByVal Options As Collection, Optional ByVal AllOptionsVisibles As Boolean = False, Optional ByVal Font As Font = Nothing) As String
        Return MessageMenuFreeResult(True, Title, Message, Options, AllOptionsVisibles, Font)
    End Function

    Public Function MessageMenuFreeResult(ByVal Title As String, ByVal Message As String, ByVal Options As Collection, ByVal LocationMenu As frmBoxMenu.clsLocationMenu) As String
        Using frm As New frmBoxMenu
            Return frm.MsgBoxMenu(True, Title, Message, Options, False, Nothing, LocationMenu)
        End Using
    End Function

    Public Function MessageMenuFreeResult(ByVal Translate As Boolean, ByVal Title As String, ByVal Message As String, ByVal Options As Collection, Optional ByVal AllOptionsVisibles As Boolean = False, Optional ByVal Font As Font = Nothing) As String
        Using frm As New frmBoxMenu
            Return frm.MsgBoxMenu(Translate, Title, Message, Options, AllOptionsVisibles, Font)
        End Using
    End Function
End Module
