Imports System.ComponentModel
Imports System.IO

''' <summary>
''' Lists the stored configurations and fills in their details on a background worker. Every action
''' that opens a configuration waits in lock() first, because the worker also calls
''' Common.ConfigManager.Open.
''' </summary>
Public Class Form_ConfigList

    ' Stato della chiusura della form
    Private counterClose As Integer = 0
    ' Parametro per identificare il tipo di dispositivo che viene gestito
    Private is_lr_iso As Boolean

    ''' <summary>
    ''' is_lr_iso picks which configuration folder updateList reads.
    ''' </summary>
    Public Sub New(is_lr_iso As Boolean)

        ' Chiamata richiesta da Progettazione Windows Form
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent
        Me.is_lr_iso = is_lr_iso

    End Sub

    ''' <summary>
    ''' Closing takes up to three passes: 0 means cancel the worker and hold the close, 1 means
    ''' still waiting, and 2 is set only by RunWorkerCompleted.
    ''' </summary>
    Private Sub Form_ConfigList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Attendo la terminazione del processo di aggiornamento
        Select Case Me.counterClose
            ' If the worker is idle, counterClose stays 0 and the form closes at once.
            Case 0
                ' Richiedo l'interruzione del processo di aggiornamento
                If backgroundWorker1.IsBusy Then
                    ' CancelAsync only raises a flag; DoWork checks it before each file, so one
                    ' more file may still be read.
                    backgroundWorker1.CancelAsync()

                    ' Sospendo l'evento
                    e.Cancel = True

                    ' Aggiorno il contatore
                    Me.counterClose = 1
                End If

            ' Repeated close requests are held until the worker has stopped.
            Case 1
                ' Sospendo l'evento
                e.Cancel = True

            ' Reached only through the Close call in RunWorkerCompleted.
            Case 2
                ' Non sospendo l'evento

        End Select

    End Sub

    Private Sub Form_ConfigList_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Aggiorno l'elenco delle configurazioni
        updateList()

    End Sub

    ''' <summary>
    ''' Rebuilds the list and starts the worker, which must not be busy. The callers here pass
    ''' lock() first.
    ''' </summary>
    Private Sub updateList()

        ' Svuoto l'elenco
        Me.ListView1.Items.Clear()

        ' Definisco il percorso della cartella in base al dispositivo che viene gestito
        Dim files As String()
        If (Me.is_lr_iso) Then
            ' Only top-level .dat files are read.
            files = Directory.GetFiles(Common.LR_ISO__CONFIG_FOLDER_DAT, "*.dat", SearchOption.TopDirectoryOnly)
        Else
            files = Directory.GetFiles(Common.RSA__CONFIG_FOLDER_DAT, "*.dat", SearchOption.TopDirectoryOnly)
        End If

        ' Verifico se ho individuato dei file nella cartella
        If files.Length = 0 Then Exit Sub

        ' Ordino l'elenco dei file
        Array.Sort(files)

        ' Elenco dei nomi senza l'estensione validati
        Dim files_name_subs As New List(Of String)()

        ' Indice del file assoluto
        Dim index_file As Integer

        ' Ciclo di tutti i file reperiti
        For index_file = 0 To files.Length - 1
            ' Ricavo il titolo della configurazione
            Dim file_name As String = Path.GetFileNameWithoutExtension(files(index_file))

            ' Procedo solo se il nome della configurazione è di 11 caratteri
            If file_name.Length = 11 Then
                ' Salvo il titolo senza l'estensione validato

                files_name_subs.Add(file_name)

                ' Creo una nuova configurazione
                Dim actualConfig As New ListViewItem(file_name)
                ' The key is the file name; ProgressChanged and inputDeviceName look rows up by
                ' it.
                actualConfig.Name = file_name
                ' Six empty sub-items give seven cells, so ProgressChanged can write every cell
                ' the worker sends.
                actualConfig.SubItems.Add("")
                actualConfig.SubItems.Add("")
                actualConfig.SubItems.Add("")
                actualConfig.SubItems.Add("")
                actualConfig.SubItems.Add("")
                actualConfig.SubItems.Add("")

                ' Aggiungo la configurazione all'elenco
                ListView1.Items.Add(actualConfig)

            End If

        Next index_file

        ' Setto lo stato della progressbar
        ProgressBar1.Visible = True

        ' Aggiorno l'altezza dell'elenco
        With Me.ListView1
            ' Makes room for the progress bar; RunWorkerCompleted adds the same amount back. With
            ' no files this and the worker are skipped, so no restore is due.
            .Height -= (Me.ProgressBar1.Height + Me.ProgressBar1.Margin.Top)
        End With

        ' Avvio il processo di aggiornamento
        backgroundWorker1.RunWorkerAsync(files_name_subs)

    End Sub

    ''' <summary>
    ''' Returns True once the worker is idle. It returns False if the user cancels the wait, and the
    ''' worker then keeps running.
    ''' </summary>
    Private Function lock() As Boolean

        ' Verifico lo stato del task
        If Me.backgroundWorker1.IsBusy Then

            ' Creo la form di attesa
            Dim WaitForm As New Form_Wait()

            ' Shown before it is placed over the centre of this form.
            WaitForm.Show()
            WaitForm.Top = (Me.Top + (Me.Height - WaitForm.Height) / 2)
            WaitForm.Left = (Me.Left + (Me.Width - WaitForm.Width) / 2)

            ' Disabilito la form
            Me.Enabled = False

            ' Attendo la conclusione del processo
            While Me.backgroundWorker1.IsBusy

                ' Verifico se è stata richiesta la chiusura della form di attesa
                If WaitForm.IsCancel Then
                    WaitForm.Close()
                    Me.Enabled = True

                    ' Esco dal ciclo
                    Return False
                End If

                ' IsBusy clears only when completion reaches this thread, so without DoEvents the
                ' loop would never end. Disabling the form stops clicks from re-entering
                ' meanwhile.
                Application.DoEvents()

            End While

            ' Chiudo la form di attesa
            WaitForm.Close()

            ' Abilito la form
            Me.Enabled = True

        End If


        ' Evento concluso con successo
        Return True

    End Function

    Private Sub openAdvanced()

        ' Verifico se sono selezionati elementi
        If Me.ListView1.SelectedIndices.Count = 0 Then Exit Sub

        ' Verifico lo stato del task
        If Not lock() Then Exit Sub

        ' Rileggo il file di configurazione selezionato
        Dim strName As String = Me.ListView1.SelectedItems(0).Text

        ' Apro la configurazione
        If Common.ConfigManager.Open(strName) = False Then
            ' Impossibile aprire la configurazione selezionata
            MsgBox("Cannot open this configuration", vbOKOnly + vbCritical, max_Comm.Common.PROGRAM_TITLE)
            ' Nothing is shown for a configuration that failed to open.
            Exit Sub
        End If

        ' Apro la form delle impostazioni avanzate
        Common.obj_Form_Advanced.ShowDialog()

    End Sub


    ''' <summary>
    ''' Creates a new configuration from a typed name.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' Verifico lo stato del task
        If Not lock() Then Exit Sub

        ' Inizializzo il nuovo nome
        Dim strNewName As String = ""

        ' Richiedo all'utente il titolo della configurazione da inserire
        If Not inputDeviceName("Enter the name of the new configuration", "", strNewName) Then Exit Sub

        ' Creo la nuova configurazione
        If Common.ConfigManager.Add(strNewName) = False Then
            ' Impossibile creare la configurazione
            MsgBox("Unable to create this setup", vbOKOnly + vbCritical, max_Comm.Common.PROGRAM_TITLE)
        End If

        ' Aggiorno il file di configurazioni
        Common.ConfigManager.WriteDataSet()

        ' Aggiorno l'elenco
        updateList()

    End Sub

    ''' <summary>
    ''' Renames the selected configuration.
    ''' </summary>
    Private Sub ButtonNew_Click(sender As Object, e As EventArgs) Handles ButtonNew.Click

        ' Verifico se sono selezionati elementi
        If Me.ListView1.SelectedIndices.Count = 0 Then Exit Sub

        ' Verifico lo stato del task
        If Not lock() Then Exit Sub

        ' Rileggo il file di configurazione selezionato
        Dim strOldName As String = Me.ListView1.SelectedItems(0).Text

        ' Inserisco il nuovo titolo della configurazione
        Dim strNewName As String = strOldName
        ' An empty or unchanged name cancels the rename.
        If inputDeviceName("Enter a new configuration title for " & strOldName, strOldName, strNewName) = False Then Exit Sub

        ' Apro la configurazione
        If Common.ConfigManager.Open(strOldName) = False Then
            ' Impossibile aprire la configurazione selezionata
            MsgBox("Cannot open this configuration", vbOKOnly + vbCritical, max_Comm.Common.PROGRAM_TITLE)
            Exit Sub
        End If

        ' Rinomino il file di configurazione
        If Common.ConfigManager.MoveTo(strNewName) = False Then
            MsgBox("Unable to rename this setup", vbOKOnly + vbCritical, max_Comm.Common.PROGRAM_TITLE)
        End If

        ' Salvo
        Common.ConfigManager.WriteDataSet()

        ' Aggiorno l'elenco
        updateList()

    End Sub

    ''' <summary>
    ''' Opens the properties form; the list is refreshed only on OK.
    ''' </summary>
    Private Sub ButtonOpen_Click(sender As Object, e As EventArgs) Handles ButtonSetConfigurationPassword.Click

        ' Verifico se sono selezionati elementi
        If Me.ListView1.SelectedIndices.Count = 0 Then Exit Sub

        ' Verifico lo stato del task
        If Not lock() Then Exit Sub

        ' Rileggo il file di configurazione selezionato
        Dim strName As String = Me.ListView1.SelectedItems(0).Text

        ' Apro la configurazione
        If Common.ConfigManager.Open(strName) = False Then
            ' Impossibile aprire la configurazione selezionata
            MsgBox("Cannot open this configuration", vbOKOnly + vbCritical, max_Comm.Common.PROGRAM_TITLE)
            Exit Sub
        End If

        ' Apro la form delle impostazioni
        Using frm As New Form_ConfigProp()
            If frm.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        End Using

        ' Aggiorno l'elenco
        updateList()

    End Sub

    ''' <summary>
    ''' Opens the advanced settings, as a double click does.
    ''' </summary>
    Private Sub ButtonRename_Click(sender As Object, e As EventArgs) Handles ButtonRename.Click

        ' Apro le impostazioni avanzate
        openAdvanced()

    End Sub

    Private Sub ListView1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ListView1.MouseDoubleClick

        ' Apro le impostazioni avanzate
        openAdvanced()

    End Sub

    Private Sub ButtonCopyTo_Click(sender As Object, e As EventArgs) Handles ButtonCopyTo.Click

        ' Verifico se sono selezionati elementi
        If Me.ListView1.SelectedIndices.Count = 0 Then Exit Sub

        ' Verifico lo stato del task
        If Not lock() Then Exit Sub

        ' Rileggo il file di configurazione selezionato
        Dim strOldName As String = Me.ListView1.SelectedItems(0).Text

        ' Inserisco il nuovo titolo della configurazione
        Dim strNewName As String = ""
        ' The prompt defaults to the old name; accepting it unchanged cancels the copy.
        If inputDeviceName("Enter the name to be used to copy the key to the configuration " & strOldName, strOldName, strNewName) = False Then Exit Sub

        ' Apro la configurazione
        If Common.ConfigManager.Open(strOldName) = False Then
            ' Impossibile aprire la configurazione selezionata
            MsgBox("Cannot open this configuration", vbOKOnly + vbCritical, max_Comm.Common.PROGRAM_TITLE)
            Exit Sub
        End If

        ' Copio il file di configurazione
        If Common.ConfigManager.CopyTo(strNewName) = False Then
            MsgBox("Unable to copy this setup", vbOKOnly + vbCritical, max_Comm.Common.PROGRAM_TITLE)
        End If

        ' Salvo
        Common.ConfigManager.WriteDataSet()

        ' Aggiorno l'elenco
        updateList()

    End Sub

    ''' <summary>
    ''' The list is refreshed even when Open fails and nothing is deleted.
    ''' </summary>
    Private Sub ButtonDelete_Click(sender As Object, e As EventArgs) Handles ButtonDelete.Click

        ' Verifico se sono selezionati elementi
        If Me.ListView1.SelectedIndices.Count = 0 Then Exit Sub

        ' Verifico lo stato del task
        If Not lock() Then Exit Sub

        ' Rileggo il file di configurazione selezionato
        Dim strName As String = Me.ListView1.SelectedItems(0).Text

        ' Richiedo la conferma per l'eliminazione
        If MsgBox("Are you sure to delete the configuration " & strName & "?", vbYesNo + vbCritical + vbQuestion, max_Comm.Common.PROGRAM_TITLE) <> vbYes Then Exit Sub

        ' Apro la configurazione
        If Common.ConfigManager.Open(strName) Then
            ' Cancello la configurazione
            If Common.ConfigManager.Delete() = False Then
                MsgBox("Cannot delete, configuration opening error.", vbOKOnly + vbCritical, max_Comm.Common.PROGRAM_TITLE)
            End If
        End If

        ' Aggiorno l'elenco
        updateList()

    End Sub

    ''' <summary>
    ''' Returns False on an empty name (also what InputBox gives on Cancel) or on the old name. A
    ''' name already used as a row key prompts again with the last entry.
    ''' </summary>
    Private Function inputDeviceName(ByVal Title As String, ByVal strNameOld As String, ByRef strNameNew As String) As Boolean
        Dim validTitle As Boolean

        validTitle = False

        Do Until validTitle = True

            strNameNew = InputBox(Title, Title, strNameNew).Trim

            If strNameNew = "" Then
                inputDeviceName = False
                Exit Function
            End If

            If strNameNew = strNameOld Then
                inputDeviceName = False
                Exit Function
            End If

            ' IndexOfKey ignores case, so names differing only in case count as duplicates.
            If ListView1.Items.IndexOfKey(strNameNew) >= 0 Then
                MsgBox("Configuration name already present in the archive." & vbCrLf & vbCrLf & "Please try again", , )
            Else
                validTitle = True
            End If
        Loop

        Return True
    End Function

    ''' <summary>
    ''' Runs off the UI thread: it builds detached items and hands them to ProgressChanged instead
    ''' of touching ListView1.
    ''' </summary>
    Private Sub backgroundWorker1_DoWork(sender As Object, e As DoWorkEventArgs) Handles backgroundWorker1.DoWork
        ' Ricavo l'elenco dei file individuati
        Dim configuration As List(Of String) = e.Argument

        ' Indice del file assoluto
        Dim index_file As Integer

        ' Dettaglio della configurazione
        Dim actualConfig As ListViewItem

        ' Calcolo il numero totale di file da processare
        Dim count_file As Integer = configuration.Count - 1

        ' Ciclo di tutti i file reperiti
        While index_file <= count_file

            ' Controllo se è stata richiesta la cancellazione del task
            If backgroundWorker1.CancellationPending Then

                ' Interrompo il ciclo
                e.Cancel = True

                ' RunWorkerCompleted is still raised after a cancel, which lets the close finish.
                Exit While
            End If

            ' Rileggo il file di configurazione
            If Common.ConfigManager.Open(configuration(index_file)) = False Then
                ' A file that fails to open reports no progress, so its row keeps empty cells.
                index_file += 1
                Continue While
            End If

            ' Inserisco le proprietà della configurazione nell'elenco
            actualConfig = New ListViewItem(configuration(index_file))
            ' ProgressChanged matches on this Name, so it must equal the file name used as key in
            ' updateList, or the row stays empty.
            actualConfig.Name = Common.ConfigManager.NomeConfig
            actualConfig.SubItems.Add(Common.ConfigManager.SetupBps)
            actualConfig.SubItems.Add(Common.ConfigManager.SetupUtcDateCreation)
            actualConfig.SubItems.Add(Common.ConfigManager.SetupUtcDateModification)
            actualConfig.SubItems.Add(Common.ConfigManager.SetupOption1)
            actualConfig.SubItems.Add(Common.ConfigManager.SetupOption2)
            actualConfig.SubItems.Add(Common.ConfigManager.SetupCommentFirstLine)

            ' Aggiorno l'elenco
            backgroundWorker1.ReportProgress(CInt((index_file + 1) / configuration.Count * 100), actualConfig)

            ' Aggiorno l'indice
            index_file += 1
        End While
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. It copies the cells into the row with the same Name; an item with no
    ''' matching row is dropped.
    ''' </summary>
    Private Sub backgroundWorker1_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles backgroundWorker1.ProgressChanged
        ' Progress bar update
        Me.ProgressBar1.Value = e.ProgressPercentage

        ' Ricavo i dati della configurazione processata
        Dim actualConfig As ListViewItem = CType(e.UserState, ListViewItem)

        ' Indice dell'item processato
        Dim index_item As Integer

        ' Rileggo i dettagli della configurazione
        While index_item <= Me.ListView1.Items.Count - 1
            ' Procedo solo se ho individuato la riga da aggiornare
            If Me.ListView1.Items(index_item).Name = actualConfig.Name Then

                ' Controllo di ogni campo della configurazione
                Dim index_subitems As Integer

                ' Inserisco i parametri
                While index_subitems <= actualConfig.SubItems.Count - 1
                    ' Aggiorno il singolo campo
                    Me.ListView1.Items(index_item).SubItems(index_subitems).Text = actualConfig.SubItems(index_subitems).Text

                    ' Aggiorno l'indice dei subitems
                    index_subitems += 1
                End While

                ' Fine del ciclo
                Exit Sub
            End If


            ' Aggiorno l'indice
            index_item += 1
        End While
    End Sub

    ''' <summary>
    ''' Also runs after a cancel; it restores the list height, then finishes a held close.
    ''' </summary>
    Private Sub backgroundWorker1_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles backgroundWorker1.RunWorkerCompleted
        ' Nascondo la progressbar 
        Me.ProgressBar1.Visible = False

        ' Aggiorno l'altezza dell'elenco
        With Me.ListView1
            .Height += (Me.ProgressBar1.Height + Me.ProgressBar1.Margin.Top)
        End With

        ' Verifico se è stata richiesto l'interruzione dell'update e procedo alla chiusura della form
        If Not Me.counterClose = 1 Then Exit Sub

        ' Set before Close so that FormClosing lets this close go through.
        Me.counterClose = 2
        Me.Close()
    End Sub
End Class
