Namespace Controls
    ''' <summary>
    ''' Entry box of the forms: Enter moves the focus to NextControl, ShowKeyboard opens the
    ''' on-screen keyboard while the box has the focus, and GirisTipi Integer lets only digits in.
    ''' </summary>
    Public Class ExTextBox
        Inherits TextBox

        Public Enum GirisTip
            [Integer]
            Text
        End Enum

        Public Property NextControl As Control
        Public Property ShowKeyboard As Boolean
        Public Property GirisTipi As GirisTip = GirisTip.Text

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Enter AndAlso NextControl IsNot Nothing Then NextControl.Focus()
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            If GirisTipi = GirisTip.Integer AndAlso Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then e.Handled = True
            MyBase.OnKeyPress(e)
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            If ShowKeyboard Then
                _klavye = True
                SipShowIM(1)
            End If
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            MyBase.OnLostFocus(e)
            If ShowKeyboard Then
                _klavye = False
                SipShowIM(0)
            End If
        End Sub
    End Class
End Namespace
