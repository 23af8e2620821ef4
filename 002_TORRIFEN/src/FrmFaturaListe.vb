' Lists the current customer's invoice records in a grid and lets the user open, create, delete or
' print them, or send a test pattern to a serial printer. Load fills the grid and the list of
' print layouts. The create and open handlers set flags and hand off to an invoice form before
' closing this one. The closing handler reads those flags: yeni stops the customer main menu from
' reopening, and yeniEkran skips the check that blocks closing while a listed record is unprinted.
' Printing marks the selected row as printed so that this check can pass.
Imports System.IO.Ports
Imports System.ComponentModel
Imports System.Reflection
Imports System.IO
Imports TORRIFEN.Functions
Public Class FrmFaturaListe

    ''' <summary>
    ''' Set True when this form hands off to an invoice form, so that closing it does not also open
    ''' FrmCariAnaMenu.
    ''' </summary>
    Dim yeni As Boolean = False
    Dim cariListe As Boolean = True
    ''' <summary>
    ''' Set True when the user moves on to a new or existing invoice; YazdirildiKontrol then skips
    ''' the unprinted scan, so the handoff close is not blocked.
    ''' </summary>
    Dim yeniEkran As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Closing is cancelled while YazdirildiKontrol reports an unprinted row; otherwise the
    ''' customer main menu reopens unless an invoice form has taken over.
    ''' </summary>
    Private Sub FrmFaturaListe_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If YazdirildiKontrol() Then
            If yeni = False Then
                Dim FrmAnaMenu As New FrmCariAnaMenu
                FrmAnaMenu.Show()
            End If
        Else
            MsgBox("Yazdırılmamış evrağınız bulunmakta lütfen yazdırın !")
            e.Cancel = True
        End If

    End Sub

    Private Sub FrmFaturaListe_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txt_musteri.Text = _cariAd
        Try
            Dim hrkt As New DbCHareket
            Dim myDataTable As DataTable
            ' Grid columns are used by position: column 1 holds the record's sequence number
            ' (sira), which delete, open and print all use, and column 2 holds the series. Printed
            ' state is read from the char_yazdirildi column, and columns 0 and 3 are hidden.
            myDataTable = hrkt.cariListe(_cariKod, 2, 1)
            C1FlexGrid1.DataSource = myDataTable

            C1FlexGrid1.Cols(3).Visible = False
            C1FlexGrid1.Cols(0).Visible = False

            For Each oDir As String In DizaynListele()
                tsrm.Items.Add(oDir)
            Next

            ' Selecting the first layout lets btn_yazdir pass its SelectedIndex check without a
            ' user choice; with no layouts the index stays -1 and printing is refused.
            If tsrm.Items.Count > 0 Then tsrm.SelectedIndex = 0
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Splits at the first dot and returns the part before it, but only when everything after it is
    ''' exactly "tsrm"; otherwise it returns "". Example: "fatura.tsrm" gives nokta 7, extension
    ''' "tsrm" and result "fatura", while "a.b.tsrm" gives extension "b.tsrm" and so "".
    ''' </summary>
    Private Function tasarimIsmi(ByVal pth As String) As String

        Dim tmpResult As String = ""
        Dim nokta As Integer = -1
        Dim uzanti As String = ""

        nokta = InStr(pth, ".")
        uzanti = Mid(pth, nokta + 1)

        If uzanti = "tsrm" Then
            tmpResult = Mid(pth, 1, nokta - 1)
        End If


        Return tmpResult


    End Function

    Private Sub btn_ana_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_ana.Click
        Me.Close()
    End Sub

    Private Sub btn_yeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_yeni.Click
        Try

            Dim frmEvrak As New frmBelgeGiris

            frmEvrak.EvrakTipi = frmBelgeGiris.Evrak.Fatura
            If frmEvrak.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' This is set only once the dialog is confirmed, so a cancelled dialog keeps the
                ' unprinted check when this form closes.
                yeniEkran = True

                Windows.Forms.Cursor.Current = Cursors.WaitCursor
                cariListe = False
                Dim cHareket As New DbCHareket
                Dim sHareket As New DbShareket

                Dim sira As Integer = -1
                Dim maxSira1 As Integer = -1
                Dim maxSira2 As Integer = -1

                maxSira1 = cHareket.maxSira
                maxSira2 = sHareket.maxSira

                ' The new invoice is based on the larger of the two movement tables' maxima, so it
                ' is numbered past both; for example 40 and 42 give 42, and a tie takes maxSira1.
                If maxSira1 >= maxSira2 Then
                    sira = maxSira1
                Else
                    sira = maxSira2
                End If

                ' yeni must be True before Me.Close, so that the closing handler does not open the
                ' customer main menu alongside FrmFatura.
                yeni = True
                Dim FrmFatura As New FrmFatura
                FrmFatura.sira = sira
                FrmFatura.Show()
                Windows.Forms.Cursor.Current = Cursors.Default

                Me.Close()
            End If

        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
    End Sub
    Private Sub btn_sil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_sil.Click

        ' Deletion is allowed unless the setting reads "false" in any letter case; a missing
        ' setting defaults to "true".
        If Config.GetConfig.GetValue(CParams.Stok_Evrak_Silebilir, "true").ToLower.ToLower = "false" Then
            MsgBox("Yetkiniz Yok !")
            Exit Sub
        End If

        ' Row 0 is the grid header, so only a data row with a value in column 1 can be deleted.
        If Not C1FlexGrid1.Row <= 0 Then
            If C1FlexGrid1.Item(C1FlexGrid1.Row, 1) IsNot Nothing Then
                Dim Onay As String
                Onay = MsgBox("Silmek İstediğinize Emin Misiniz?", MsgBoxStyle.YesNo, "UYARI")
                If Onay = MsgBoxResult.Yes Then
                    Windows.Forms.Cursor.Current = Cursors.WaitCursor
                    Dim hrkt As New DbCHareket
                    ' The same column 1 value deletes the record from both the customer movement
                    ' and stock movement tables, and only then is the balance recomputed into
                    ' _cariYeni.
                    hrkt.hareketSil(Me.C1FlexGrid1.Item(Me.C1FlexGrid1.Row, 1))
                    Dim shrkt As New DbShareket
                    shrkt.hareketSil(Me.C1FlexGrid1.Item(Me.C1FlexGrid1.Row, 1))

                    _cariYeni = hrkt.cariBakiyeGuncelle(_cariKod)

                    Dim myDataTable As DataTable

                    ' The grid is rebound to a freshly read list so the deleted row disappears,
                    ' and columns 0 and 3 are hidden again as at load.
                    C1FlexGrid1.DataSource = Nothing
                    myDataTable = hrkt.cariListe(_cariKod, 2, 1)
                    C1FlexGrid1.DataSource = Nothing
                    C1FlexGrid1.DataSource = myDataTable
                    C1FlexGrid1.Cols(3).Visible = False
                    C1FlexGrid1.Cols(0).Visible = False

                    Windows.Forms.Cursor.Current = Cursors.Default
                End If

            End If
        End If

    End Sub

    Private Sub C1FlexGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1FlexGrid1.DoubleClick
        If Not C1FlexGrid1.Row <= 0 Then
            If C1FlexGrid1.Item(C1FlexGrid1.Row, 1) IsNot Nothing Then

                ' Printed records are locked only when _YazdirilanlarDegistirilmesin is set; VB's
                ' And evaluates both sides, so the char_yazdirildi cell is read even when the
                ' setting is off.
                If _YazdirilanlarDegistirilmesin And C1FlexGrid1.Item(C1FlexGrid1.Row, "char_yazdirildi") = True Then
                    MsgBox("Bu evrak yazdırılmış.Değişiklik yapılamaz !")
                    Exit Sub
                Else

                    yeniEkran = True

                End If

                Windows.Forms.Cursor.Current = Cursors.WaitCursor
                yeni = True
                cariListe = False
                Dim FrmFatura As New FrmFaturaAna
                ' The invoice form receives the sequence number both as a field and in its text
                ' box, plus the series from column 2.
                FrmFatura.sira = C1FlexGrid1.Item(C1FlexGrid1.Row, 1)
                FrmFatura.txtSira.Text = C1FlexGrid1.Item(C1FlexGrid1.Row, 1)
                FrmFatura.txt_seri.Text = C1FlexGrid1.Item(C1FlexGrid1.Row, 2)
                FrmFatura.Show()
                ' EskiEvrak and cariGuncelle run after Show, and AktifFaturaOrjinalTutari then
                ' takes the total text as it reads right after cariGuncelle.
                FrmFatura.EskiEvrak = True
                FrmFatura.cariGuncelle()
                AktifFaturaOrjinalTutari = FrmFatura.txt_genel.Text


                Windows.Forms.Cursor.Current = Cursors.Default
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns a five-slot array whose slots 0 to 3 receive the given, received and remaining
    ''' quantities and the stock name for one customer code and stock code. If several rows match,
    ''' the last one read wins; with none, all slots stay Nothing. Single quotes in both codes are
    ''' doubled before they go into the SQL text.
    ''' </summary>
    Private Function cariStokMiktar(ByVal ckod As String, ByVal depozit As String) As Array

        Dim dataArray(4) As String
        Dim sql As New Text.StringBuilder
        sql.Append("SELECT  WT_CARISTOKMIKTAR.csm_verilen, WT_CARISTOKMIKTAR.csm_alinan, WT_CARISTOKMIKTAR.cms_kalan,  WT_STOK.stk_ad ")
        sql.Append("FROM  WT_CARISTOKMIKTAR RIGHT OUTER JOIN  WT_CARI ON WT_CARISTOKMIKTAR.csm_cari_id = WT_CARI.cr_id RIGHT OUTER JOIN ")
        sql.Append("WT_STOK ON WT_CARISTOKMIKTAR.csm_stok_id = WT_STOK.stk_id ")
        sql.Append(String.Format("WHERE (WT_CARI.cr_kod = '{0}') AND (WT_STOK.stk_kod = '{1}')", Replace(ckod, "'", "''"), Replace(depozit, "'", "''")))

        Using reader As Data.DataReader = Data.Factory.Nesne.ReadData(sql.ToString)

            While reader.Read
                dataArray(0) = Cevir.Parse(Of String)(reader(0))
                dataArray(1) = Cevir.Parse(Of String)(reader(1))
                dataArray(2) = Cevir.Parse(Of String)(reader(2))
                dataArray(3) = Cevir.Parse(Of String)(reader(3))
            End While
        End Using
        Return dataArray
    End Function
    Private Sub btn_sablon_Click(sender As System.Object, e As System.EventArgs) Handles btn_sablon.Click
        Dim ScreenText As String
        Dim ScreenTextEsitle As Integer
        Dim yazilacakLine As Integer
        Dim SpacelineMiktari As Integer

        If Not tsrm.Text = "" Then
            If File.Exists("\My Documents\" + tsrm.Text + ".sbln") Then
                Dim dosyaYolu As String = ""
                Dim LineDeger As Integer

                LineDeger = 0
                yazilacakLine = 0

                ' The template file holds three lines: the serial port name, the number of lines
                ' to send, and the line width.
                Using sr As New StreamReader("\My Documents\" + tsrm.Text + ".sbln")
                    dosyaYolu = sr.ReadLine
                    LineDeger = sr.ReadLine
                    yazilacakLine = sr.ReadLine
                End Using
                SerialPort1.PortName = dosyaYolu
                SerialPort1.Open()
                Try

                ScreenText = ""
                ScreenTextEsitle = -1
                SpacelineMiktari = 0


                Dim i As Integer
                For i = 1 To LineDeger
                    ScreenText = i
                    ' Two-digit line numbers take two columns, so filling starts at 3 instead of
                    ' 2, which keeps every line at yazilacakLine characters for numbers up to 99.
                    If i >= 10 Then
                        For SpacelineMiktari = 3 To yazilacakLine
                            If ScreenTextEsitle = -1 Then ScreenTextEsitle = 3
                            ScreenText = ScreenText & ScreenTextEsitle
                            ScreenTextEsitle = ScreenTextEsitle + 1
                            If ScreenTextEsitle = 10 Then ScreenTextEsitle = 0
                        Next
                    Else
                        For SpacelineMiktari = 2 To yazilacakLine
                            If ScreenTextEsitle = -1 Then ScreenTextEsitle = 2
                            ScreenText = ScreenText & ScreenTextEsitle
                            ScreenTextEsitle = ScreenTextEsitle + 1
                            If ScreenTextEsitle = 10 Then ScreenTextEsitle = 0
                        Next
                    End If

                    SerialPort1.WriteLine(ScreenText)
                    ScreenText = ""
                    ' Resetting to -1 makes the next line's fill restart at 2 or 3.
                    ScreenTextEsitle = -1
                    SpacelineMiktari = 0

                Next
                Finally
                    ' Open sits outside the Try, so Close runs only after the port has opened.
                    SerialPort1.Close()
                End Try
            Else
                MsgBox("Aradığınız Şablon Dosyası Mevcut Değil")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns False only when the _YazdirilmadanCikilmansin setting is on, no handoff has
    ''' happened, and some data row's char_yazdirildi is False; every other case allows closing.
    ''' </summary>
    Private Function YazdirildiKontrol() As Boolean
        If _YazdirilmadanCikilmansin And Not yeniEkran Then
            'data grid içinde 0.satırı almıyoruz o header
            For i As Integer = 1 To Me.C1FlexGrid1.Rows.Count - 1
                If C1FlexGrid1.Item(i, "char_yazdirildi") = False Then
                    Return False
                End If
            Next
        End If

        Return True
    End Function

    Private Sub btn_yazdir_Click(sender As System.Object, e As System.EventArgs) Handles btn_yazdir.Click

        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Dim Appli As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        ' Layout files, named as DizaynListele lists them (*.HED), are looked up in the directory the
        ' executable runs from.
        Dim pth As String = System.IO.Path.GetDirectoryName(Appli.Location) + "\"

        ' Printing needs a chosen layout and a selected data row; if the .HED file is missing,
        ' nothing happens and no message is shown.
        If tsrm.SelectedIndex > -1 And Me.C1FlexGrid1.Row > 0 Then
            Dim pth1 As String = pth & tsrm.Text & ".HED"

            If File.Exists(pth1) Then

                Dim dos As New DosPrint
                dos.PlasiyerKodu = _saticiKod
                dos.PlasiyerAdi = _saticiAd
                dos.DepoKodu = _depoKod
                dos.DepoAdi = _depoAd
                dos.CariAdresi = _cariAdres

                ' The record is printed by its column 1 value and then recorded as printed through
                ' YazdirildiCheck. The grid cell is set as well, so YazdirildiKontrol sees the
                ' change without a reload.
                dos.Yazdir(pth1, C1FlexGrid1.Item(Me.C1FlexGrid1.Row, 1), _cariKod, _cariAdresNo, DosPrint.YazdirmaTipleri.Fatura)
                dos.YazdirildiCheck(C1FlexGrid1.Item(Me.C1FlexGrid1.Row, 1))
                C1FlexGrid1(C1FlexGrid1.Row, "char_yazdirildi") = True
            End If

        Else
            MsgBox("Dizayn Dosyası Seçiniz !")
        End If

        Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    Private Sub Panel1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.GotFocus
    End Sub
End Class
