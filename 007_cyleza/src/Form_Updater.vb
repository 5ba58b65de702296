''' <summary>
''' Modal dialog that runs a configuration download and update on a BackgroundWorker and reports
''' whether both succeeded. The updater is given this form's worker, EseguiDownload shows the dialog
''' and blocks until it closes, and m_Stato records the outcome: 0 while running, 1 after
''' cancellation or error, 2 after success.
''' </summary>
Public Class Form_Updater
    Private m_Updater As max_Updater_Plus
    Private m_Stato As Integer = 0
    Private m_DownloadText As String

    Public Sub New(ByRef updater As max_Updater_Plus, ByVal download_text As String)
        InitializeComponent()

        m_Updater = updater
        m_Updater.Worker = BGworker
        m_DownloadText = download_text

        BarraProgresso.Value = 0
    End Sub
    Public Function EseguiDownload(ByRef owner As Form) As Boolean
        Me.ShowDialog(owner)
        Return m_Stato = 2 'Aggiornamento avvenuto

    End Function

    Private Sub Form_Closing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' While the worker is still running, closing is refused and cancellation is requested
        ' instead, so the form closes only from RunWorkerCompleted.
        Select Case m_Stato
            Case 0
                BGworker.CancelAsync()
                e.Cancel = True
            Case 1
                'Annullamento non consentito
            Case 2
                'Ricarica non consentita
        End Select

    End Sub

    Private Sub Form_Loading(sender As Object, e As EventArgs) Handles MyBase.Load
        'Avvio background worker
        Label1.Text = m_DownloadText
        BGworker.RunWorkerAsync()
    End Sub
    Private Sub bgWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGworker.DoWork
        ' The update runs only after a successful download, and setting e.Cancel makes the failure
        ' arrive as e.Cancelled.
        If Not m_Updater.DownloadNewConfig Then
            e.Cancel = True
            Return
        End If

        If Not m_Updater.UpdateOldConfig Then
            e.Cancel = True
            Return
        End If
    End Sub

    Private Sub bgWorker_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BGworker.ProgressChanged
        BarraProgresso.Value = e.ProgressPercentage
    End Sub

    Private Sub bgWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGworker.RunWorkerCompleted

        ' An exception thrown in DoWork arrives as e.Error and is treated as a failure.
        If e.Cancelled OrElse e.Error IsNot Nothing Then
            m_Stato = 1
        Else
            m_Stato = 2
        End If
        Me.Close()
    End Sub

End Class
