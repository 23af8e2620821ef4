' Gates an exit behind a password. The Tamam button and the Enter key both compare the typed text
' with MdlMain._cikis_sifresi. On a match, the text is passed to the owning FrmAnaMenu and the
' dialog closes with OK; İptal closes with Cancel.
Imports System.Windows.Forms
Imports TORRIFEN.Data
Imports TORRIFEN.Functions

Public Class FrmCikisEkran

    ''' <summary>
    ''' Focus is set on both Load and Activated so the password box is ready whenever the dialog
    ''' regains focus.
    ''' </summary>
    Private Sub FrmCikisEkran_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.txtSifre.Focus()
    End Sub
    Private Sub FrmCikisEkran_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtSifre.Focus()
    End Sub

    Private Sub btnTamam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTamam.Click
        If Me.txtSifre.Text <> "" Then
            If Me.txtSifre.Text = MdlMain._cikis_sifresi Then
                ' The owner must be a FrmAnaMenu: any other owner makes CType throw, and no owner
                ' leaves Nothing, so the next line throws.
                Dim _AnaMenuFrm = CType(Me.Owner, FrmAnaMenu)
                _AnaMenuFrm.sifre = Me.txtSifre.Text
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                MsgBox("Yanlış Şifre!")
                ' Clears the wrong entry so the next attempt starts empty.
                Me.txtSifre.Text = ""
                Me.txtSifre.Focus()
            End If
        Else
            MsgBox("Şifre Girmediniz!")
            Me.txtSifre.Focus()
        End If
    End Sub

    Private Sub btnIptal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIptal.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Repeats btnTamam_Click's checks for the Enter key, so both must change together.
    ''' </summary>
    Private Sub txtSifre_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSifre.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Me.txtSifre.Text <> "" Then
                If Me.txtSifre.Text = MdlMain._cikis_sifresi Then
                    Dim _AnaMenuFrm = CType(Me.Owner, FrmAnaMenu)
                    _AnaMenuFrm.sifre = Me.txtSifre.Text
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                Else
                    MsgBox("Yanlış Şifre!")
                    Me.txtSifre.Text = ""
                    Me.txtSifre.Focus()
                End If
            Else
                MsgBox("Şifre Girmediniz!")
                Me.txtSifre.Focus()
            End If
        End If
    End Sub
   
    ''' <summary>
    ''' When MdlMain._klavye is False, this sets it and calls SipShowIM(1); otherwise it calls
    ''' SipShowIM(0) and clears it.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If Not MdlMain._klavye Then
            MdlMain._klavye = True
            MdlMain.SipShowIM(1)
        ElseIf MdlMain._klavye Then
            MdlMain.SipShowIM(0)
            MdlMain._klavye = False
        End If
    End Sub
End Class
