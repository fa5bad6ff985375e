' A radio button whose caption is passed through clsCulturMessages.Translate at runtime when
' TranslateObject is on, with a translation debug overlay drawn after normal painting.
Imports System.Windows.Forms
Imports System.Drawing

<System.Diagnostics.DebuggerNonUserCodeAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class clsRadioButton
    Inherits RadioButton

    Private lTranslateObject As Boolean
    Public Property TranslateObject() As Boolean
        Get
            Return lTranslateObject
        End Get
        Set(ByVal Value As Boolean)
            lTranslateObject = Value
            ' Turning translation on also translates the caption already set, so text assigned
            ' before the flag still gets translated; design mode skips this so the designer keeps
            ' raw text.
            If lTranslateObject AndAlso Not Me.DesignMode Then MyBase.Text = clsCulturMessages.Translate(Me.Text)
        End Set
    End Property

    Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal Value As String)
            If TranslateObject AndAlso Not Me.DesignMode Then
                MyBase.Text = clsCulturMessages.Translate(Value)
            Else
                MyBase.Text = Value
            End If
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(pevent)
        ' Runs after the base paint so the overlay draws on top.
        clsCulturMessages.DrawTranslateDebug(pevent.Graphics, Me.Text, TranslateObject)
    End Sub
End Class
