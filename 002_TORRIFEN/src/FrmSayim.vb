Imports System.Data.OleDb
Imports System.Data.SqlServerCe

Public Class FrmSayim

    ''' <summary>
    ''' Target file for saves. While it is empty, the next save builds the path from the typed name
    ''' and keeps it, so later saves append. Load declares its own local of the same name and leaves
    ''' this field untouched.
    ''' </summary>
    Dim path As String = ""

#Region " Query Function "

#Region " Yeni "

    Private Sub btn_yeni_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_yeni.Click
        yeni()
        txt_barkod.Focus()
    End Sub

    ''' <summary>
    ''' Clears only the three scan fields and keeps the file name and separator, so counting carries
    ''' on into the same file.
    ''' </summary>
    Private Sub yeni()
        txt_barkod.Text = ""
        txt_ad.Text = ""
        txt_miktar.Text = ""
        txt_barkod.Focus()
    End Sub

#End Region

    'Ürün bilgilerini databaseden bulur.
    Public Sub UrunBilgileri(ByVal brkod As String)

        ' These shared values are blanked on every lookup, and nothing in this method sets them
        ' again.
        _cariKod = ""
        _cariAd = ""

        Dim BilgiDic As Dictionary(Of String, String)

        Dim db As New DbBarkod

        BilgiDic = db.barkodBul(brkod.Trim)

        ' A result holding the key kod counts as found, and only its name is shown. Any other
        ' result wipes the scan fields and sends focus back to the barcode for a rescan.
        If BilgiDic.ContainsKey("kod") Then
            txt_ad.Text = BilgiDic("ad")
            txt_barkod.Text = brkod

            ' When the scan already supplied a usable quantity and a file name is set, focus goes
            ' to quantity with its text selected, ready to confirm or overtype.
            If txt_miktar.Text <> "" And txt_miktar.Text <> "0" And txt_ad.Text <> "" And txt_barkod.Text <> "" And txt_dosya.Text <> "" Then
                txt_miktar.Focus()
                txt_miktar.SelectAll()
            End If
        Else
            txt_barkod.Text = ""
            txt_ad.Text = ""
            txt_miktar.Text = ""
            txt_barkod.Focus()
        End If

    End Sub

#End Region

#Region " Controls Function "

    Private Sub BtnKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnKlavye.Click

        ' _klavye records whether the on-screen keyboard was last shown, so each press flips
        ' between showing and hiding it.
        If _klavye = False Then
            _klavye = True
            SipShowIM(Keyboard.IM_Mode.VK)

        ElseIf _klavye = True Then
            SipShowIM(Keyboard.IM_Mode.NoIM)
            _klavye = False

        End If

    End Sub

#Region " KeyDown Function "

    Private Sub txt_barkod_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_barkod.KeyDown
        If e.KeyCode = Keys.Enter Then

            ' Moving focus away fires txt_barkod_LostFocus, which parses the scan and looks up the
            ' product before a quantity is typed.
            txt_miktar.Focus()

        End If
    End Sub

    Private Sub txt_miktar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_miktar.KeyDown
        If e.KeyCode = Keys.Enter Then

            ' This is the same check used by the save button and the lookup: quantity neither
            ' empty nor 0, and name, barcode and file name present. If the check fails, focus
            ' moves to the save button instead of saving.
            If txt_miktar.Text <> "" And txt_miktar.Text <> "0" And txt_ad.Text <> "" And txt_barkod.Text <> "" And txt_dosya.Text <> "" Then

                kaydet()
                yeni()
                txt_barkod.Focus()

            Else
                btn_kaydet.Focus()
            End If

        End If
    End Sub

#End Region

#Region " LostFocus Function "

    Private Sub txt_barkod_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_barkod.LostFocus

        Dim str As String
        Dim brkod() As String

        If txt_barkod.Text <> "" Then

            str = txt_barkod.Text
            ' BarkodDuzenle splits the raw scan. Element 1 becomes the quantity and element 0 the
            ' bare barcode, which is then looked up.
            brkod = BarkodDuzenle(str)

            txt_miktar.Text = brkod(1)
            txt_barkod.Text = brkod(0)

            UrunBilgileri(txt_barkod.Text)
        End If

    End Sub

#End Region

#End Region

#Region " File "

    Private Sub kaydet()
        Cursor.Current = Cursors.WaitCursor
        ' On the first save for this name, the writer opens without append, so the file begins
        ' with this line. The path is kept so later saves append, and the name joins the list if
        ' it isn't there yet.
        If path = "" Then
            path = "\My Documents\" & txt_dosya.Text & ".sym"
            Dim sw As New System.IO.StreamWriter(path)
            ' Each line holds the barcode, the separator and the quantity. For example, 869123
            ' with Virgül and 5 gives 869123,5.
            sw.WriteLine(txt_barkod.Text & ayirac(cmb_ayirac.Text) & txt_miktar.Text)
            sw.Close()
            If Not cmb_file.Items.Contains(txt_dosya.Text) Then cmb_file.Items.Add(txt_dosya.Text)
        Else
            Dim sw As New System.IO.StreamWriter(path, True)
            sw.WriteLine(txt_barkod.Text & ayirac(cmb_ayirac.Text) & txt_miktar.Text)
            sw.Close()
        End If
        yeni()
        txt_barkod.Focus()
        Cursor.Current = Cursors.Default
    End Sub


    Private Sub btn_basla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_basla.Click

        If txt_dosya.Text <> "" Then

            Dim i As Integer
            ' Only a name matching a listed file continues that file; any other name empties path
            ' so the first save starts a new one. With an empty name, path keeps its earlier value.
            path = ""
            For i = 0 To cmb_file.Items.Count - 1
                If txt_dosya.Text = cmb_file.Items(i).ToString Then
                    path = "\My Documents\" & txt_dosya.Text & ".sym"
                    Exit For
                Else
                    path = ""
                End If
            Next
        End If
        txt_barkod.Focus()
    End Sub


    ''' <summary>
    ''' Turns the separator label chosen in cmb_ayirac into its character. A label not listed here
    ''' yields an empty string, so the barcode and quantity run together.
    ''' </summary>
    Private Function ayirac(ByVal str As String) As String
        Dim ayr As String = ""
        Select Case str

            Case "Noktalı Virgül"
                ayr = ";"
            Case "Boşluk"
                ayr = " "
            Case "Virgül"
                ayr = ","
            Case "Nokta"
                ayr = "."

        End Select
        Return ayr
    End Function

    ''' <summary>
    ''' Enter steps through the setup fields in order: file list, file name, separator, then the
    ''' start button.
    ''' </summary>
    Private Sub cmb_file_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmb_file.KeyDown
        If e.KeyCode = Keys.Enter Then
            txt_dosya.Focus()
        End If
    End Sub

    Private Sub btn_kaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_kaydet.Click
        If txt_miktar.Text <> "" And txt_miktar.Text <> "0" And txt_ad.Text <> "" And txt_barkod.Text <> "" And txt_dosya.Text <> "" Then
            kaydet()
        End If
    End Sub


#End Region

#Region " Form Function "

    Private Sub FrmSayim_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim path As String = "\My Documents"

        If System.IO.Directory.Exists(path) Then

            Dim dir As New System.IO.DirectoryInfo(path)

            For Each file As System.IO.FileInfo In dir.GetFiles()
                If raporIsmi(file.Name) <> "" Then
                    cmb_file.Items.Add(raporIsmi(file.Name))
                End If
            Next

        End If
        ' No file is preselected, and the first separator label is chosen by default.
        cmb_file.SelectedIndex = -1
        cmb_ayirac.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Returns the part before the first dot when everything after that dot is exactly sym. For
    ''' depo.sym, InStr gives 5, the rest is sym and the result is depo. For a.b.sym the rest is
    ''' b.sym, so it returns empty and the file is not listed.
    ''' </summary>
    Private Function raporIsmi(ByVal path As String) As String
        Dim result As String = ""
        Dim index As Integer = -1
        Dim dosyaki As String = ""
        index = InStr(path, ".")
        dosyaki = Mid(path, index + 1)
        If dosyaki = "sym" Then
            result = Mid(path, 1, index - 1)
        End If
        Return result
    End Function

    Private Sub btn_menu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_menu.Click
        Me.Close()
    End Sub


    Private Sub cmb_file_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_file.SelectedIndexChanged
        ' Picking a listed name copies it into the file name box. btn_basla must still be pressed
        ' for saves to continue that file.
        If cmb_file.SelectedIndex >= 0 And cmb_file.Text <> "" Then
            txt_dosya.Text = cmb_file.Text
        End If
    End Sub
    Private Sub txt_dosya_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_dosya.KeyDown
        If e.KeyCode = Keys.Enter Then
            cmb_ayirac.Focus()
        End If
    End Sub

    Private Sub cmb_ayirac_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmb_ayirac.KeyDown
        If e.KeyCode = Keys.Enter Then
            btn_basla.Focus()
        End If
    End Sub


    Private Sub btn_ana_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ana.Click
        Close()
    End Sub

    Private Sub btn_ana_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub txt_miktar_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_miktar.GotFocus

    End Sub
#End Region

End Class
