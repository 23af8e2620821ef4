' Shows the current customer's return movements in a grid and lets the user start a new return,
' open one for editing, delete one, or print the selected one with a chosen design. Load fills the
' grid from DbIade.hareketListe for _cariKod, fills the design list and sums the quantity column
' into the total label. Deleting and loading both rebuild the grid and then recompute the total.
' The yeni flag carries state into the Closing handler, which decides whether closing returns to
' the customer main menu.
Option Strict On
Option Explicit On
Imports System.IO
Imports System.Reflection
Imports TORRIFEN.Functions

Public Class FrmIadeListe
    ''' <summary>
    ''' Set to True just before closing when control moves on to FrmIade, so the Closing handler
    ''' does not also open the customer main menu.
    ''' </summary>
    Dim yeni As Boolean = False

    Private Sub btn_yeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_yeni.Click
        Dim belgegiris As New frmBelgeGiris()
        belgegiris.EvrakTipi = frmBelgeGiris.Evrak.Iade
        ' Only an OK from the document entry dialog goes on to FrmIade; any other result leaves
        ' this list open.
        If belgegiris.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Cursor.Current = Cursors.WaitCursor
            yeni = True
            Dim frmIade As New FrmIade()
            frmIade.Show()
            Cursor.Current = Cursors.Default
            ' yeni is already True at this point, so the Closing handler triggered here skips the
            ' main menu.
            Me.Close()
        End If
    End Sub

    Private Sub btn_ana_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ana.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Runs on every close, including the main-menu button, so that button needs no code of its own
    ''' to open FrmCariAnaMenu.
    ''' </summary>
    Private Sub FrmIadeListe_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If yeni = False Then
            Dim frmanamenu As New FrmCariAnaMenu()
            frmanamenu.Show()
        End If
    End Sub

    Private Sub FrmIadeListe_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dbiade As New DbIade()
        Dim datastr As DataTable = dbiade.hareketListe(_cariKod)
        C1FlexGrid1.DataSource = datastr
        ' Column 0 is hidden; the other handlers read column 1 (movement number), 2, 3 and 5
        ' (quantity).
        C1FlexGrid1.Cols(0).Visible = False
        If Directory.Exists("\My Documents") Then
            Dim directryInfo As New DirectoryInfo("\My Documents")

            For Each fileInfo As FileInfo In directryInfo.GetFiles
                If tasarimIsmi(fileInfo.Name) <> "" Then
                    tsrm.Items.Add(tasarimIsmi(fileInfo.Name))
                End If
            Next
        End If
        ' Else the designs beside the program, which Yazdır opens, as the other lists show them.
        If tsrm.Items.Count = 0 Then tsrm.Items.AddRange(DizaynListele())
        ' Selecting the first design keeps tsrm.Text filled, which the print button uses to build
        ' the file name.
        If Me.tsrm.Items.Count > 0 Then Me.tsrm.SelectedIndex = 0
        toplamMiktar()
    End Sub

    ''' <summary>
    ''' Returns the text before the first dot only when the text after that dot is exactly "tsrm",
    ''' otherwise an empty string; e.g. "Iade.tsrm" gives pozstr 5 and returns "Iade", while
    ''' "a.b.tsrm" leaves "b.tsrm" after the dot and returns "".
    ''' </summary>
    Private Function tasarimIsmi(ByVal pth As String) As String
        Dim adi As String = String.Empty
        Dim pozstr As Integer = -1
        Dim uztanim As String = String.Empty

        pozstr = InStr(pth, ".")
        uztanim = Mid$(pth, pozstr + 1)

        If uztanim = "tsrm" Then
            adi = Mid(pth, 1, CInt(pozstr - 1))
        End If

        Return adi
    End Function
    ''' <summary>
    ''' Adds column 5 from row 1 on, since row 0 is the header row; Val turns empty or non-numeric
    ''' cells into 0, so cells "3", "2.5" and "" give 5.5.
    ''' </summary>
    Private Sub toplamMiktar()
        Dim toplam As Decimal = 0

        For i As Integer = 1 To Me.C1FlexGrid1.Rows.Count - 1
            toplam = CDec(toplam + Val(Me.C1FlexGrid1.Item(i, 5)))
        Next
        Me.toplam.Text = CStr(toplam)
    End Sub

    Private Sub C1FlexGrid1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C1FlexGrid1.DoubleClick

        ' Row 0 is the header, and an empty movement number in column 1 means there is no record
        ' to open.
        If C1FlexGrid1.Row > 0 Then
            If Not C1FlexGrid1.Item(C1FlexGrid1.Row, 1) Is Nothing Then

                Cursor.Current = Cursors.WaitCursor
                yeni = True
                Dim _frmiade As FrmIade = New FrmIade()
                ' Column 3 goes to UrunBilgileri, column 5 becomes the quantity, column 2 the
                ' return type, and column 1 the sira of the record being edited.
                _frmiade.UrunBilgileri(CType(Me.C1FlexGrid1.Item(Me.C1FlexGrid1.Row, 3), String))
                _frmiade.txt_miktar.Text = CStr(Me.C1FlexGrid1.Item(Me.C1FlexGrid1.Row, 5))
                _frmiade.iadeCesit.Text = CStr(Me.C1FlexGrid1.Item(Me.C1FlexGrid1.Row, 2))
                _frmiade.sira = CType(Me.C1FlexGrid1.Item(Me.C1FlexGrid1.Row, 1), Integer)
                _frmiade.Show()
                Cursor.Current = Cursors.Default
                Me.Close()
            End If
        End If

    End Sub

    Private Sub btn_sil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_sil.Click
        ' A missing setting counts as "true", so only an explicit "false" in any letter case
        ' blocks deleting.
        If Config.GetConfig.GetValue(CParams.fazla_teslimat_izni, "true").ToLower = "false" Then
            MsgBox("Yetkiniz Yok !")
            Return
        End If

        If Me.C1FlexGrid1.Row > 0 Then
            If Not Me.C1FlexGrid1.Item(Me.C1FlexGrid1.Row, 1) Is Nothing Then
                Cursor.Current = Cursors.WaitCursor
                Dim dbiade As New DbIade()
                ' Val followed by CStr turns the cell into a plain numeric string before it is
                ' passed to hareketSil.
                dbiade.hareketSil(CStr(Val(Me.C1FlexGrid1.Item(Me.C1FlexGrid1.Row, 1))))
                Dim cHareket As New DbCHareket()
                ' The customer balance is recalculated after the delete, then the list and total
                ' are reloaded so they match the stored data.
                _cariYeni = cHareket.cariBakiyeGuncelle(_cariKod)
                Dim datastr As DataTable = dbiade.hareketListe(_cariKod)
                C1FlexGrid1.DataSource = datastr
                C1FlexGrid1.Cols(0).Visible = False
                toplamMiktar()
                Cursor.Current = Cursors.Default
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds miktar to the quantity recorded for the given stock code and the current customer in
    ''' WT_CARISTOKMIKTAR. With no row yet it inserts verilen = kalan = miktar and alinan = 0.
    ''' Otherwise it reads the row, where several rows leave the last one's values, and computes
    ''' kalan = verilen - alinan. For example, verilen 10, alinan 4 and miktar 3 give verilen 13 and
    ''' kalan 9. Any exception is caught and ignored, so callers get no signal.
    ''' </summary>
    Private Sub depozitolariGuncelle(ByVal depozit As String, ByVal miktar As Integer)
        Dim stok_id As Integer = 0
        Dim cari_id As Integer = 0
        Dim csm_verilen_ As Decimal = 0
        Dim csm_alinan_ As Decimal = 0
        Dim csm_kalan_ As Decimal = 0
        Try
            ' Single quotes in the codes are doubled before they are placed inside the SQL
            ' literals.
            stok_id = Data.Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT  stk_id FROM  WT_STOK WHERE (stk_kod = '{0}')", Replace(depozit, "'", "''")))
            cari_id = Data.Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT  cr_id FROM  WT_CARI WHERE (cr_kod = '{0}')", Replace(_cariKod, "'", "''")))

            Dim vr As Integer = 0
            vr = Data.Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT COUNT(cms_kalan) FROM WT_CARISTOKMIKTAR WHERE  (csm_stok_id = {0}) AND (csm_cari_id ={1})", stok_id, cari_id))

            Dim cmd As String = String.Empty

            If vr = 0 Then
                csm_alinan_ = 0
                csm_verilen_ = miktar
                csm_kalan_ = miktar
                cmd = String.Format("INSERT INTO WT_CARISTOKMIKTAR(csm_cari_id, csm_stok_id, csm_verilen, csm_alinan, cms_kalan) VALUES ('{0}', '{1}','{2}','{3}','{4}')", cari_id, stok_id, csm_verilen_, csm_alinan_, csm_kalan_)
            Else

                Using dr As Data.DataReader = Data.Factory.Nesne.ReadData(String.Format("SELECT csm_verilen, csm_alinan, cms_kalan FROM WT_CARISTOKMIKTAR WHERE  (csm_stok_id ={0}) AND (csm_cari_id = {1})", stok_id, cari_id))
                    While dr.Read
                        csm_verilen_ = Cevir.Parse(Of Decimal)(dr(0))
                        csm_alinan_ = Cevir.Parse(Of Decimal)(dr(1))
                        csm_kalan_ = Cevir.Parse(Of Decimal)(dr(2))
                    End While
                End Using
                csm_verilen_ = csm_verilen_ + CType(miktar, Decimal)
                csm_kalan_ = csm_verilen_ - csm_alinan_
                cmd = String.Format("UPDATE WT_CARISTOKMIKTAR SET  csm_verilen= '{0}', csm_alinan='{1}', cms_kalan= '{2}' WHERE csm_cari_id = {3} AND csm_stok_id= {4}", csm_verilen_, csm_alinan_, csm_kalan_, cari_id, stok_id)

            End If

            Data.Factory.Nesne.ExecQuery(cmd)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btn_yazdir_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_yazdir.Click
        Cursor.Current = Cursors.WaitCursor
        ' The layout is read from the application folder as the chosen name plus ".HED". The list
        ' itself is filled from .tsrm files in \My Documents, else from those designs.
        Dim filepath As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\"
        ' Needs both a chosen design and a data row; a missing .HED file does nothing, while a
        ' missing selection shows the message.
        If tsrm.SelectedIndex > -1 And C1FlexGrid1.Row > 0 Then
            Dim filename As String = filepath & tsrm.Text & ".HED"
            If File.Exists(filename) Then
                Dim dos As New DosPrint()
                dos.PlasiyerKodu = _saticiKod
                dos.PlasiyerAdi = _saticiAd
                dos.DepoKodu = _depoKod
                dos.DepoAdi = _depoAd
                dos.CariAdresi = _cariAdres
                ' The movement number in column 1 of the selected row identifies the return
                ' document to print.
                dos.Yazdir(filename, CType(C1FlexGrid1.Item(C1FlexGrid1.Row, 1), Integer), _cariKod, _cariAdresNo, DosPrint.YazdirmaTipleri.iade)
            End If
        Else
            MsgBox("Dizayn Dosyası Seçiniz !")
        End If
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub btn_yazdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

End Class
