' Shows the current account's records in a grid and lets the user open one, start a new one,
' delete one, print one or send a numbered test pattern to a serial port. The grid is filled from
' DbCHareket.cariListe for _cariKod, and column 1 holds the key that is passed to the opened
' forms, to deletion and to printing, while columns 9 and 10 feed the print header. The yeni flag
' links the navigation handlers to the Closing handler: it is set just before Me.Close when
' another form takes over, so that FrmCariAnaMenu is not reopened on top of it.
Imports TORRIFEN.Functions
Imports TORRIFEN.Functions.Config
Imports System.Data.SqlServerCe

Public Class FrmSiparisListe
    ''' <summary>
    ''' False means the form is closing without handing over to another form, so Closing shows
    ''' FrmCariAnaMenu.
    ''' </summary>
    Dim yeni As Boolean = False

    Private Sub btn_ana_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ana.Click
        Me.Close()
    End Sub

    Private Sub btn_yeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_yeni.Click
        Try
            Dim frm As New frmBelgeGiris
            frm.EvrakTipi = frmBelgeGiris.Evrak.Siparis
            ' Only an OK result from the frmBelgeGiris dialog continues; the new form's sira is
            ' the larger of the two maxSira values, e.g. ch = 12 and sh = 15 gives 15.
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Cursor.Current = Cursors.WaitCursor
                Dim cHareket As New DbCHareket
                Dim sHareket As New DbShareket

                Dim ch As Integer = -1
                Dim sh As Integer = -1
                Dim maxsira As Integer

                ch = cHareket.maxSira
                sh = sHareket.maxSira

                If ch >= sh Then
                    maxsira = ch
                Else
                    maxsira = sh
                End If

                ' Must be set before Me.Close, because Close raises Closing, which checks this
                ' flag.
                yeni = True

                Dim hrk As New FrmSiparis
                hrk.sira = maxsira
                hrk.Show()

                Me.Close()

            End If
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        Finally
            ' Runs whether the dialog was cancelled or an exception was logged, so the wait cursor
            ' never stays on.
            Cursor.Current = Cursors.Default
        End Try


    End Sub

    Private Sub FrmSiparisListe_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If yeni = False Then
            Dim frmc As New FrmCariAnaMenu
            frmc.Show()
        End If

    End Sub

    ''' <summary>
    ''' The tsrm list is filled from DizaynListele and the first entry is preselected, so printing
    ''' and the template button have a name without user input.
    ''' </summary>
    Private Sub FrmSiparisListe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        txt_musteri.Text = _cariAd
        Dim ch As New DbCHareket
        C1FlexGrid1.DataSource = ch.cariListe(_cariKod, 1, 0)
        ' Columns 0, 3, 9 and 10 are hidden, while 9 and 10 are still read when printing.
        C1FlexGrid1.Cols(0).Visible = False
      
        C1FlexGrid1.Cols(3).Visible = False
        C1FlexGrid1.Cols(9).Visible = False
        C1FlexGrid1.Cols(10).Visible = False

        Dim str As String
        For Each str In DizaynListele()
            tsrm.Items.Add(str)
        Next
        If tsrm.Items.Count > 0 Then tsrm.SelectedIndex = 0

    End Sub
    ''' <summary>
    ''' Returns the text before the first dot only when everything after that dot is exactly "tsrm",
    ''' otherwise "": "a.tsrm" gives "a", but "a.b.tsrm" gives "" because the extension read is
    ''' "b.tsrm".
    ''' </summary>
    Private Function tasarimIsmi(ByVal pth As String) As String
        Dim tasarimAd As String = ""
        Dim iPos As Integer = -1
        Dim uzantı As String = ""
        iPos = InStr(pth, ".")
        uzantı = Mid(pth, iPos + 1)
        If uzantı = "tsrm" Then
            tasarimAd = Mid(pth, 1, iPos - 1)

        End If
        Return tasarimAd
    End Function
    Private Sub C1FlexGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1FlexGrid1.DoubleClick
        ' Row 0 is the header, so only data rows with a value in column 1 are opened.
        If C1FlexGrid1.Row > 0 Then
            If Not C1FlexGrid1.Item(C1FlexGrid1.Row, 1) Is Nothing Then


                Cursor.Current = Cursors.WaitCursor

                yeni = True

                Dim sp As New FrmSiparisAna
                sp.sira = C1FlexGrid1.Item(C1FlexGrid1.Row, 1)
                sp.Show()

                Cursor.Current = Cursors.Default
                Me.Close()
            End If
        End If
    End Sub

    Private Sub btn_sil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_sil.Click
        ' A missing setting defaults to "true"; deletion is refused only when the value is
        ' "false", ignoring case.
        If GetConfig.GetValue(CParams.YetkilendirmeAktif, "true").ToLower = "false" Then
            MsgBox("Yetkiniz Yok !")
        Else
            If C1FlexGrid1.Row > 0 Then
                If Not C1FlexGrid1.Item(C1FlexGrid1.Row, 1) Is Nothing Then


                    Dim uyariResult As String
                    ' MsgBox style 4 shows Yes and No buttons, and only Yes proceeds.
                    uyariResult = MsgBox("Silmek İstediğinize Emin Misiniz?", 4, "UYARI")
                    If uyariResult = DialogResult.Yes Then


                        Cursor.Current = Cursors.WaitCursor

                        ' The same column 1 key is removed through both hareketSil and siparisSil
                        ' before the grid is reloaded.
                        Dim ch As New DbCHareket
                        ch.hareketSil(C1FlexGrid1.Item(C1FlexGrid1.Row, 1))
                        Dim sh As New DbSiparis
                        sh.siparisSil(C1FlexGrid1.Item(C1FlexGrid1.Row, 1))


                        ' Clearing DataSource first forces a full rebind, after which the hidden
                        ' columns are set again to match Load.
                        C1FlexGrid1.DataSource = Nothing
                        C1FlexGrid1.DataSource = ch.cariListe(_cariKod, 1, 0)

                        C1FlexGrid1.Cols(0).Visible = False
                        C1FlexGrid1.Cols(3).Visible = False
                        C1FlexGrid1.Cols(9).Visible = False
                        C1FlexGrid1.Cols(10).Visible = False

                        Cursor.Current = Cursors.Default
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Looks up the given account and stock codes, doubling single quotes so the values fit inside
    ''' the SQL literals. Each row read overwrites slots 0 to 3, so the last row wins, and with no
    ''' rows the slots stay Nothing. The three amounts go through Val and are stored as text.
    ''' </summary>
    Private Function cariStokMiktar(ByVal ckod As String, ByVal depozit As String) As Array
        Dim rArr(4) As String
        Dim strsql As New System.Text.StringBuilder
        strsql.Append("SELECT  WT_CARISTOKMIKTAR.csm_verilen, WT_CARISTOKMIKTAR.csm_alinan, WT_CARISTOKMIKTAR.cms_kalan,  WT_STOK.stk_ad ")
        strsql.Append("FROM  WT_CARISTOKMIKTAR RIGHT OUTER JOIN  WT_CARI ON WT_CARISTOKMIKTAR.csm_cari_id = WT_CARI.cr_id RIGHT OUTER JOIN ")
        strsql.Append("WT_STOK ON WT_CARISTOKMIKTAR.csm_stok_id = WT_STOK.stk_id ")
        strsql.Append(String.Format("WHERE (WT_CARI.cr_kod = '{0}') AND (WT_STOK.stk_kod = '{1}')", Replace(ckod, "'", "''"), Replace(depozit, "'", "''")))

        Using rdr As Data.DataReader = Data.Factory.Nesne.ReadData(strsql.ToString)

            Do While rdr.Read
                rArr(0) = Val(rdr.Item(0))
                rArr(1) = Val(rdr.Item(1))
                rArr(2) = Val(rdr.Item(2))
                rArr(3) = rdr.Item(3)
            Loop

        End Using

        Return rArr
    End Function

    ''' <summary>
    ''' Maps Turkish letters to plain ASCII and drops apostrophes, e.g. "Şişli'" becomes "Sisli".
    ''' </summary>
    Private Function characterConverter(ByVal line As String) As String
        line = Replace(line, "İ", "I")
        line = Replace(line, "ı", "i")
        line = Replace(line, "Ö", "O")
        line = Replace(line, "ö", "o")
        line = Replace(line, "Ğ", "G")
        line = Replace(line, "ğ", "g")
        line = Replace(line, "'", "")
        line = Replace(line, "Ü", "U")
        line = Replace(line, "ü", "u")
        line = Replace(line, "Ş", "S")
        line = Replace(line, "ş", "s")
        line = Replace(line, "ç", "c")
        line = Replace(line, "Ç", "C")
        Return line
    End Function
    Private Sub btn_yazdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_yazdir.Click

        Cursor.Current = Cursors.WaitCursor


        ' GetDirectoryName returns the folder without a trailing separator, so one is appended
        ' before the file name.
        Dim pth As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\"

        If tsrm.SelectedIndex > -1 Then


            Dim tsrF As String = pth & tsrm.Text & ".HED"

            ' Printing happens only when the .HED design file exists next to the executable and a
            ' data row is selected; otherwise nothing happens and no message is shown.
            If System.IO.File.Exists(tsrF) And C1FlexGrid1.Row > 0 Then

                Dim dp As New DosPrint
                dp.PlasiyerKodu = _saticiKod
                dp.PlasiyerAdi = _saticiAd
                dp.DepoKodu = _depoKod
                dp.DepoAdi = _depoAd
                dp.CariAdresi = _cariAdres
                dp.EvrakSeri = C1FlexGrid1.Item(C1FlexGrid1.Row, 9)
                dp.EvrakSira = C1FlexGrid1.Item(C1FlexGrid1.Row, 10)
                dp.Yazdir(tsrF, C1FlexGrid1.Item(C1FlexGrid1.Row, 1), _cariKod, _cariAdresNo, DosPrint.YazdirmaTipleri.Siparis)

            End If
        Else
            MsgBox("Dizayn Dosyası Seçiniz !")
        End If

        Cursor.Current = Cursors.Default


    End Sub

    Private Sub btn_sablon_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_sablon.Click
        If tsrm.Text = "" Then Exit Sub

        ' The .sbln file gives three lines in order: port name, number of lines to send and the
        ' length of each line.
        If System.IO.File.Exists("\My Documents\" + tsrm.Text + ".sbln") Then
            Dim port As String = ""
            Dim etikcount As Integer = 0
            Dim etikLine As Integer = 0
            Dim sıra As Integer
            Dim str As Integer

            Using sr As New IO.StreamReader("\My Documents\" + tsrm.Text + ".sbln")

                port = sr.ReadLine
                ' The text read is converted implicitly to Integer, so a non-numeric line raises
                ' an exception here.
                etikcount = sr.ReadLine
                etikLine = sr.ReadLine
            End Using

            SerialPort1.PortName = port
            SerialPort1.Open()
            Dim ln As String = ""
            Dim ck As Integer = -1
            str = 0
            For sıra = 1 To etikcount
                ln = sıra
                If sıra >= 10 Then
                    For str = 3 To etikLine
                        If ck = -1 Then
                            ck = 3
                        End If

                        ln = ln & ck

                        ck = ck + 1
                        If ck = 10 Then
                            ck = 0
                        End If

                    Next
                Else
                    For str = 2 To etikLine

                        If ck = -1 Then
                            ck = 2
                        End If

                        ln = ln & ck
                        ck = ck + 1
                        If ck = 10 Then
                            ck = 0

                        End If

                    Next
                End If


                ' WriteLine appends the port's NewLine after each pattern.
                SerialPort1.WriteLine(ln)
                ln = ""
                ' Resetting ck to -1 makes the next line restart its digit run from its starting
                ' column.
                ck = -1
                str = 0
            Next


            SerialPort1.Close()

        Else
            MsgBox("Aradığınız Şablon Dosyası Mevcut Değil")
        End If

    End Sub
End Class
