' Runs one synchronization job in the background after the form loads and shows each progress
' string the job yields in lblMessage. Load starts Timer1, whose first tick checks the connection
' and starts the worker; Islem, set before the form is shown, picks the sequence do_work walks.
' The form closes when the job ends unless it was cancelled, and closing the form asks the worker
' to stop.
Imports TORRIFEN.Data
Imports TORRIFEN.Functions
Imports System.Xml.Serialization
Imports System.Data.SqlServerCe
Public Class frmMikroSend
    Private WithEvents worker As New BackgroundWorker
    Delegate Sub SetTextCallback(ByVal [text] As String)

    Public Property Islem() As Integer
        Get
            Return Me._islem
        End Get
        Set(ByVal Value As Integer)
            Me._islem = Value
        End Set
    End Property
    Private _islem As Integer

    ''' <summary>
    ''' Islem values read by do_work.
    ''' </summary>
    Public Enum Tip
        VeriAl = 0
        VeriBosalt = 1
    End Enum


    ''' <summary>
    ''' Runs on the worker thread, so the label is set by passing SetText to the UI thread through
    ''' Invoke, which waits until the text is set.
    ''' </summary>
    Private Sub MesajYaz(ByVal NewText As String)
        If lblMessage.InvokeRequired Then
            Dim d As New SetTextCallback(AddressOf SetText)
            Me.Invoke(d, New Object() {NewText})
        Else
            Me.lblMessage.Text = NewText
        End If
    End Sub
    Private Sub SetText(ByVal [text] As String)
        Me.lblMessage.Text = [text]
    End Sub

    Private Sub do_work(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles worker.DoWork

        ' An Islem other than 0 or 1 matches neither branch, so the worker ends at once and the
        ' form closes.
        If Me.Islem = Tip.VeriAl Then

            For Each s As String In Synchronizer.Get.StartSenkron
                ' Cancellation is seen only between yielded items, so the current step finishes
                ' first.
                If worker.CancellationPending Then
                    e.Cancel = True
                    Exit For
                End If
                MesajYaz(s)
            Next

        ElseIf Me.Islem = Tip.VeriBosalt Then
            For Each s As String In Synchronizer.Get.EvrakGonder
                If worker.CancellationPending Then
                    e.Cancel = True
                    Exit For
                End If
                MesajYaz(s)
            Next
        End If

    End Sub
    Private Sub worker_complete(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles worker.RunWorkerCompleted
        GC.Collect()
        If e.Error IsNot Nothing Then
            MsgBox(e.Error.Message)
        End If
        ' Only the form's own closing cancels a run, so a second Close is skipped; a failed run
        ' still closes after its message.
        If Not e.Cancelled Then
            Me.Close()
        End If
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        If Synchronizer.Get.isOnline Then
            ' Both branches disable the timer, so the check runs once per load.
            Timer1.Enabled = False

            worker.WorkerSupportsCancellation = True
            worker.RunWorkerAsync()
        Else
            lblMessage.Text = "Bağlantı Durumu Ofline. Transfer Yapılamadı."
            Timer1.Enabled = False
        End If

    End Sub
    Private Sub frmMikroSend_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If worker.WorkerSupportsCancellation Then worker.CancelAsync()
    End Sub
    Private Sub frmMikroSend_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MdlMain._CariRouteListesi = Nothing
        Me.Timer1.Enabled = True
    End Sub
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Me.Close()
    End Sub
End Class
