' Uploads the S19 byte image in S19Text to the LC01/LC02 device over the COM port given to the
' constructor, on BackgroundWorker1, while showing progress and a timestamped log. Load clears the
' text boxes and starts the worker at once, so S19Text must be set before the form is shown. The
' worker switches its thread to the en-US culture, installs a WorkerHelper on the shared
' Common.myLC01 and runs Upload_Firmware_Byte. Progress reports come back to Progress_report on
' the UI thread, and the result code reaches ReadingCompleted wrapped in SomeResultData. Every
' close attempt is refused until is_close_form_by_activated_var is set, and HasErrors then decides
' the DialogResult.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.IO
Imports max_Comm
Imports max_Comm.LC01


Public Class Form_UploadS19LC01
    ''' <summary>
    ''' Carries the upload status code from the worker thread to ReadingCompleted through
    ''' args.Result; 0 means success and any other value is an error code.
    ''' </summary>
    Private Class SomeResultData
        Public my_status_code As Integer
        Public Sub New(ByVal status_code As Integer)
            my_status_code = status_code
        End Sub
    End Class
    ''' <summary>
    ''' Lets UpdateLog call itself again on the UI thread through Invoke.
    ''' </summary>
    Private Delegate Sub UpdateLogCallback(ByVal text As String)
    ' Глобальная команда, которая позволяет видеть как мы прерываем операцию.
    Private is_close_form_by_activated_var As Boolean = False
    Private my_com_port As String = ""
    ''' <summary>
    ''' The raw image is passed unchanged to Upload_Firmware_Byte.
    ''' </summary>
    Public Property S19Text As Byte()
    ''' <summary>
    ''' Set to true on any failure; the closing handler turns it into DialogResult.Abort for the
    ''' caller.
    ''' </summary>
    Public HasErrors As Boolean = False

    ''' <summary>
    ''' The flag must be set before Close, or the FormClosing handler cancels this close too.
    ''' </summary>
    Private Sub CloseFormByActivated()
        is_close_form_by_activated_var = True
        Close()
    End Sub

    Public Sub New(ByVal com_port As String)
        ' Этот вызов является обязательным для конструктора форм Windows Form.
        InitializeComponent()
        ' Добавьте все функции инициализации после вызова InitializeComponent().
        my_com_port = com_port
    End Sub

    ''' <summary>
    ''' Handles FormClosing rather than Load, so the title bar button, Alt+F4 and Close() are all
    ''' refused while an upload is still running.
    ''' </summary>
    Private Sub Load_form(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Если процесс завершения прошивки еще не был остановлен, то помешаем закрытию окна.
        If Not is_close_form_by_activated_var Then
            e.Cancel = True
            Return
        End If

        ' After a failure the form stays open, and the user closes it with Esc or the window
        ' button.
        If HasErrors Then
            Me.DialogResult = DialogResult.Abort
        Else
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub Form_UploadS19LC01_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape ' Отправляем в случае нажатия кнопки Esc.
                ' Esc does nothing until the upload has finished, because the flag is false before
                ' then.
                If is_close_form_by_activated_var Then
                    Close()
                End If
        End Select
    End Sub

    Private Sub Form_TunePME201_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Очищаем поля вывода ошибок
        TextBox_Log.Clear()
        TextBox_Description.Clear()

        ' Запускаем асинхронную программу.
        BackgroundWorker1.RunWorkerAsync()
    End Sub

    Private Sub Save_log_file(ByVal in_log_str As String)
        ' The name uses the UTC time down to the second, so two saves within the same second write
        ' to the same path; any write failure is swallowed.
        Dim str As String = max_Comm.Common.DOC_TOOL & "LC0X_log_" & DateTime.UtcNow.ToString("yyyy_MM_dd_HH_mm_ss") & ".csv"

        Try
            File.WriteAllText(str, in_log_str)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds semicolon-separated text with a local timestamp line, a line with the file name and
    ''' firmware version, a serial number line, and then the contents of TextBox_Log.
    ''' </summary>
    Private Function Read_inforamtions(ByVal listed_firmware_name As String, ByVal calculated_firmware_name As String, ByVal serial_number As LC02_serial_number) As String
        Dim rezult_string As String = ""
        rezult_string &= Date.Now & ";"
        rezult_string &= vbNewLine

        rezult_string &= "File name;" & listed_firmware_name & ";"
        rezult_string &= "Firmware version;" & calculated_firmware_name & ";"
        rezult_string &= vbNewLine
        rezult_string &= serial_number.ToString
        rezult_string &= vbNewLine
        ' Добавляем лог ошибок
        rezult_string &= TextBox_Log.Text

        Return rezult_string
    End Function

    Private Sub Read_info(ByVal sender As Object, ByVal args As DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' Culture-sensitive formatting and parsing on the worker thread follow en-US rules,
        ' whatever the OS locale is.
        Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)
        Try
            args.Result = Do_work(worker)
        Catch
            ' Closes the port on any exception, then rethrows so that ReadingCompleted receives
            ' the exception in args.Error.
            Common.myLC01.CloseComPort()
            Throw
        End Try

        If BackgroundWorker1.CancellationPending Then args.Cancel = True
    End Sub

    Private Function Get_incorrect_firmware_entry(ByVal cmd_result As Integer) As SomeResultData
        ' Runs on every exit from Do_work, so the port is closed whether the code is zero or not.
        Common.myLC01.CloseComPort()
        If cmd_result <> 0 Then
            UpdateLog("LC01/02. Шило в попу! Прерываем обновление прошивки LC02 по кодовому номеру ошибки:" & cmd_result)
        Else
            UpdateLog("LC01/02. Прерываем работу по желанию пользователя!")
        End If
        Return New SomeResultData(cmd_result)
    End Function

    Private Function Do_work(ByVal work_bench As BackgroundWorker) As SomeResultData
        ' Binds the helper to this BackgroundWorker and puts it on the shared Common.myLC01, so
        ' the upload code can raise the reports that Progress_report handles.
        Dim worker_helper As New WorkerHelper(work_bench)
        Common.myLC01.Worker = worker_helper

        Dim op As New LC01.Operation(Common.myLC01)

        Dim cmd_result As Integer = 0

        ' Запускаем процедуру обновления прошивки.
        cmd_result = op.Upload_Firmware_Byte(S19Text, my_com_port)

        If cmd_result <> 0 Then
            Return Get_incorrect_firmware_entry(cmd_result)
        End If

        ' The success path also goes through here to close the port, and ReadingCompleted treats
        ' the returned 0 as success.
        Return Get_incorrect_firmware_entry(0)
    End Function

    Private Sub Progress_report(ByVal sender As Object, ByVal args As ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        ' Reports that carry no Report object arrive as Nothing and only move the progress bar.
        Dim report As WorkerHelper.Report = CType(args.UserState, WorkerHelper.Report)
        If report IsNot Nothing Then
            'set or update some output on form
            Dim msg_str As String = ""
            Select Case report.ReportID
                Case WorkerHelper.Report.ID.REPORT_SERIAL_NUMBER
                    Dim serial_number As New LC02_serial_number(report.ByteArray)
                    UpdateLog("Серийный номер: " & serial_number.ToString)
                ' Only this case fills msg_str, so its Msg is appended below; for example, Msg
                ' "123" gives "Серийный номер:  123." with two spaces.
                Case WorkerHelper.Report.ID.REPORT_SADJ_Q14_DATA
                    msg_str = "Серийный номер: "
                Case WorkerHelper.Report.ID.REPORT_INFO_DATA
                    UpdateLog("1M LC02 version: " & report.Msg)
                ' Progress reports add no log line and only update the bar below.
                Case WorkerHelper.Report.ID.REPORT_PROGRESS
                Case Else
                    UpdateLog(report.Msg)
            End Select

            If msg_str <> "" Then
                msg_str &= " " & report.Msg & "."

                UpdateLog(msg_str)
            End If
        End If
        ' ProgressPercentage must lie within the bar's Minimum and Maximum, or setting Value
        ' throws.
        ProgressBar_Total.Value = args.ProgressPercentage
    End Sub

    ' Обновляем информацию в логе процедуры обновления прошивки LC02
    Private Sub UpdateLog(ByVal text As String)
        ' Calls from the worker thread are sent to the UI thread with a synchronous Invoke.
        If Me.TextBox_Description.InvokeRequired Then
            Dim d As New UpdateLogCallback(AddressOf UpdateLog)
            Me.TextBox_Description.Invoke(d, New Object() {text})
        Else
            Dim tmp_str As String = DateTime.Now & " - " & text

            ' A newline goes before the entry only when the box already holds text, so there is no
            ' leading blank line.
            If Me.TextBox_Description.Text <> "" Then
                tmp_str = vbNewLine & tmp_str
            End If
            Me.TextBox_Description.AppendText(tmp_str)
            Me.TextBox_Description.SelectionLength = 0
            ' Moves the caret to the end and scrolls, so the newest entry stays visible.
            Me.TextBox_Description.SelectionStart = Me.TextBox_Description.TextLength - 1
            Me.TextBox_Description.ScrollToCaret()
        End If
    End Sub

    Private Sub ReadingCompleted(ByVal sender As Object, ByVal args As RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' Result is not read when Error is set, because reading it would rethrow; the flag is
        ' still set so the user can close the form.
        If args.Error IsNot Nothing Then
            MsgBox(args.Error.Message, MsgBoxStyle.Critical, max_Comm.Common.PROGRAM_TITLE)
            is_close_form_by_activated_var = True
            HasErrors = True
            Exit Sub
        End If
        Dim result As SomeResultData = CType(args.Result, SomeResultData)

        Select Case result.my_status_code
            Case 0 ' Все работы выполнены, закрываем окно.
                CloseFormByActivated()
            Case Else
                ' The message is a localized prefix plus the localized text found by the code as a
                ' string, so code 5 looks up the key "5"; if that lookup is empty, only the prefix
                ' is shown.
                Dim str As String = Common.max_Lang.GetText_MainText("CMD_UPLOAD_FIRMWARE_PART") & ": "

                Dim result_str As String = Common.max_Lang.GetText_MainText(result.my_status_code.ToString)
                If result_str <> "" Then
                    str &= result_str
                End If
                MsgBox(str, MsgBoxStyle.Critical, max_Comm.Common.PROGRAM_TITLE)

                is_close_form_by_activated_var = True
                HasErrors = True
        End Select
    End Sub
End Class
