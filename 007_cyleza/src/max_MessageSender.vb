''' <summary>
''' Runs one communication job against the shared myLC02 link, chosen by the mode in a
''' tag_WorkerParam, and reports whether it succeeded. Go dispatches to a write, a single or multi
''' read, an injection test or a diagnostic enumeration, and turns any exception into False. Each
''' operation retries failed link calls within a small fixed budget. Read values go into each
''' message's Vread and are then passed either to the BackgroundWorker as progress or, when there is
''' no worker, to the tag_Aggiornatore given to the constructor.
''' </summary>
Public Class max_MessageSender
    'classe che consente di mandare messaggi e contiene lo switcher per effettuarli


    Private _aggiornatore As tag_Aggiornatore = Nothing
    Private Const max As Integer = 5

    Sub New()

    End Sub

    ''' <summary>
    ''' Keeps the updater that receives decoded results; the diagnostic modes and reads run without
    ''' a worker need it.
    ''' </summary>
    Sub New(ByRef aggiornatore As tag_Aggiornatore)
        _aggiornatore = aggiornatore
    End Sub

    'ritorna true se l'operazione è riuscita
    Public Function Go(ByVal worker As System.ComponentModel.BackgroundWorker, ByVal param As tag_WorkerParam) As Boolean
        Try
            ' A mode not listed falls out of the Select, and the function returns False, the
            ' Boolean default.
            Select Case param.Mode
                Case tag_WorkerParam.ModeList.Write
                    Return WriteMessages(param.Messages)
                Case tag_WorkerParam.ModeList.ReadSingle
                    Return ReadSingle(worker, param.Messages)
                Case tag_WorkerParam.ModeList.ReadMulti
                    Return ReadMulti(worker, param.Messages)
                Case tag_WorkerParam.ModeList.TestInj
                    Return TestInjection(worker, param.TestInjByte)
                Case tag_WorkerParam.ModeList.EnumDiag
                    ' CByte throws for values above 255, which the Catch turns into False. The
                    ' freeze frame is read only after the DTC list succeeded, and only when a
                    ' frame size is given.
                    If Not EnumerateDiag(CByte(param.MaxDiagU32)) Then Return False
                    If param.FreezeFrameSize > 0 Then
                        If Not ReadFreezeFrame(param.FreezeFrameSize, param.FreezeFrameNum) Then Return False
                    End If

                    Return True
            End Select
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function EnumerateDiag(ByVal maxDiag As Byte) As Boolean
        ' Allows up to 3 attempts; the first success is processed and ends the loop.
        Dim i As Integer = 3
        While i > 0
            If myLC02.Get_Diag_DTC(maxDiag) Then
                Dim o As String = _aggiornatore.ElaboraMessaggioDTC(myLC02.Get_Local_Buffer())
                Return True
            Else
                i -= 1
            End If
        End While
        Return False
    End Function

    Private Function ReadFreezeFrame(ByVal frameSize As Integer, ByVal frameNum As Integer) As Boolean
        'read freeze frame
        If myLC02.Get_Diag_Freeze_Frame(frameSize, frameNum) Then
            Dim buf As Byte() = myLC02.Get_Local_Buffer()
            ' Copies exactly frameSize*frameNum bytes from the start of the buffer, e.g. size 10
            ' with 3 frames gives 30 bytes, indices 0 to 29. There is a single attempt, with no
            ' retry.
            Dim data As Byte() = New Byte(frameSize * frameNum - 1) {}
            Array.Copy(buf, data, frameSize * frameNum)


            _aggiornatore.ElaboraMessaggioFreezeFrame(data)
            Return True
        End If
        Return False
    End Function

    Private Function TestInjection(ByVal worker As System.ComponentModel.BackgroundWorker, ByVal injByte As Byte) As Boolean
        'inj test
        Dim i As Integer = 3

        While i > 0
            If myLC02.Test_Inj(injByte) Then
                Return True
            End If
            i -= 1
        End While

        Return False
    End Function

    Private Function ReadSingle(ByVal worker As System.ComponentModel.BackgroundWorker, ByVal messages As max_Comm.max_Message()) As Boolean
        Dim num As Integer = messages.Length
        If num = 0 Then Return True
        Dim n As Integer = 0


        If Not IsNothing(worker) Then worker.ReportProgress(CInt(n / num * 100), Nothing)
        ' times is one budget of 5 failures shared by the whole array, not a budget per message; a
        ' failed message is retried without advancing n.
        Dim times As Integer = 5
        Dim j As Integer = 0
        While n < num And times > 0
            'read
            Dim msg As max_Comm.max_Message = messages(n)
            msg.Vread.Clear()

            'legge la variabile-------------------------------------------
            Dim ok As Boolean = False
            ' With no o and IsDiagnosi false, ok stays False, so the message only spends retries
            ' until the budget runs out.
            If IsNothing(msg.o) Then
                If msg.IsDiagnosi = True Then
                    If myLC02.Read_SysVar(msg.Offset, msg.Size * msg.Len) Then
                        ok = True
                    End If
                End If
            ElseIf msg.o.IsParametro Then
                If myLC02.Read_Parameter(msg.Offset, msg.Size * msg.Len, 0) Then
                    ok = True
                End If
            Else
                If myLC02.Read_SysVar(msg.Offset, msg.Size * msg.Len) Then
                    ok = True
                End If
            End If
            '------------------------------------------------------------

            If ok Then
                ' The buffer holds Len values of Size bytes each, e.g. Size 2 and Len 4 read 8
                ' bytes, split at offsets 0, 2, 4 and 6.
                For j = 0 To msg.Len - 1
                    msg.Vread.Add(myLC02.Get_Local_Buffer_Var(CUShort(j * msg.Size), CUShort(msg.Size), msg.Signed))
                Next

                n += 1

                If Not IsNothing(worker) Then
                    ' Progress is n of num as a percentage, e.g. 2 of 3 gives 66.67, which CInt
                    ' rounds to 67.
                    worker.ReportProgress(CInt(n / num * 100), msg)
                Else
                    _aggiornatore.ElaboraMessaggio(msg, True)
                End If
            Else
                times -= 1
            End If
        End While

        ' True when the loop ended because all messages were read; False once five failures were
        ' spent, even if some messages were already read and reported.
        Return times > 0 'restituisce true se ok
    End Function

    Private Function ReadMulti(ByVal worker As System.ComponentModel.BackgroundWorker, ByVal messages As max_Comm.max_Message()) As Boolean
        Dim l As New List(Of max_Comm.cVar4)

        For Each msg In messages
            l.Add(New max_Comm.cVar4(CUShort(msg.Offset), CUShort(msg.Size)))
        Next

        ' All variables are requested in one call, with up to 4 attempts.
        Dim i As Integer = 4

        While i > 0
            If myLC02.Read_Multi_SysVar(l) Then

                ' Replies are packed back to back in request order, so each value starts at the
                ' sum of the earlier sizes, e.g. sizes 2, 4, 1 are read at 0, 2, 6. A message with
                ' Len above 1 throws here, after earlier messages were already reported, and Go
                ' turns that into False.
                Dim Offset As UInt16 = 0
                For Each msg In messages
                    If msg.Len > 1 Then Throw New Exception("invalid msg_array")

                    msg.Vread.Clear()
                    msg.Vread.Add(myLC02.Get_Local_Buffer_Var(Offset, CUShort(msg.Size), msg.Signed))
                    Offset = CUShort(Offset + msg.Size)

                    If Not IsNothing(worker) Then
                        worker.ReportProgress(0, msg)
                    Else
                        _aggiornatore.ElaboraMessaggio(msg, True)
                    End If

                Next
                Return True
            End If
            i -= 1
        End While

        Return False
    End Function

    Private Function WriteMessages(ByVal messages As max_Comm.max_Message()) As Boolean
        Dim n As Integer = 0
        Dim times As Integer = 5

        While n < messages.Length And times > 0
            'qui scrive-------------------------------------------------------------------------
            Dim msg As max_Comm.max_Message = messages(n)

            Dim ok As Boolean = True
            Dim flag As Byte = 0
            ' A mask other than all ones means a bit write on one unsigned byte. The current byte
            ' is read; a nonzero requested value sets the masked bits and zero clears them. E.g.
            ' byte 12 with mask 1 gives 13 to set and 12 to clear.
            If msg.Mask <> UInteger.MaxValue Then
                If msg.Len > 1 Then Throw New Exception("max_Message " + msg.o.NomeID + " buffer len > 1")
                If msg.Signed Then Throw New Exception("max_Message " + msg.o.NomeID + " signed")
                If msg.Size > 1 Then Throw New Exception("max_Message " + msg.o.NomeID + " size > 1")
                If myLC02.Read_Parameter(msg.Offset, 1, 0) = True Then
                    Dim bt As Byte = CByte(myLC02.Get_Local_Buffer_Var(0, 1, False))
                    Dim v As Byte = msg.Vwrite.Items.Item(0)
                    flag = v
                    If v > 0 Then
                        v = CByte(bt Or msg.Mask)
                    Else
                        v = CByte(bt And Not msg.Mask)
                    End If
                    ' The composed byte replaces the requested flag in Vwrite. The flag is put
                    ' back if the write fails.
                    msg.Vwrite.Items.Item(0) = v
                Else
                    ok = False
                End If
            End If

            ' A failed read of the current byte spends one of the 5 shared retries and repeats the
            ' same message.
            If Not ok Then
                times -= 1
                Continue While
            End If

            If myLC02.Write_Parameter(msg.Offset, msg.Size * msg.Len, msg.Vwrite.Items.ToArray()) = False Then
                ' Restoring the flag lets the retry recompose from a freshly read byte instead of
                ' treating the composed byte as the requested flag.
                If msg.Mask <> UInteger.MaxValue Then msg.Vwrite.Items.Item(0) = flag
                times -= 1
                Continue While
            Else
                n += 1
                Continue While
            End If
        End While

        ' Same rule as the single read: False only when five failures were spent.
        Return times > 0
    End Function
End Class
