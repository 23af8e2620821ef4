''' <summary>
''' Modes passed to SipShowIM: VK shows the on-screen keyboard, NoIM hides it.
''' </summary>
Public Class Keyboard
    Public Enum IM_Mode
        NoIM = 0
        VK = 1
    End Enum
End Class
