''' <summary>
''' 入力可能な文字を PermitChars に限定するテキストボックス
''' </summary>
''' <remarks>Backspace などの制御文字は常に受け付ける</remarks>
Public Class restrictedTextBox
    Inherits System.Windows.Forms.TextBox

    '入力を許可する文字
    Private m_chPermitChars As Char() = New Char() {}

    Public Property PermitChars() As Char()
        Get
            Return Me.m_chPermitChars
        End Get
        Set(ByVal value As Char())
            ' The array is kept as given, not copied, so changing the caller's array later changes
            ' what is permitted.
            Me.m_chPermitChars = value
        End Set
    End Property

    '-------------------------------------------------------------------------------
    '機能      :許可されていない文字の入力を拒否
    '
    '-------------------------------------------------------------------------------
    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)

        ' Control characters such as Backspace always pass; with the default empty array every
        ' other character is refused.
        If Not Char.IsControl(e.KeyChar) AndAlso Array.IndexOf(Me.m_chPermitChars, e.KeyChar) < 0 Then
            e.Handled = True
        End If

        ' The base call still runs, so KeyPress handlers see the key with Handled already set.
        MyBase.OnKeyPress(e)

    End Sub

End Class
