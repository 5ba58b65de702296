Namespace LC01
    Public Class WorkerHelper

        Dim reporter As ReporterDelegate

        ''' <summary>
        ''' Without a reporter, statuses are only stored in Status.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(d As ReporterDelegate)
            reporter = d
        End Sub

        Dim statusText As String

        Public ReadOnly Property Status As String
            Get
                Return statusText
            End Get
        End Property

        Public Sub ReportStatus(p_status As String)

            statusText = p_status

            If reporter IsNot Nothing Then
                reporter(p_status)
            End If

        End Sub

        Dim cancelled As Boolean

        Public ReadOnly Property IsCancelled As Boolean
            Get
                Return cancelled
            End Get
        End Property

        ''' <summary>
        ''' Only sets a flag. Exchanger polls it between attempts, and only Reset clears it.
        ''' </summary>
        Public Sub Cancel()
            cancelled = True
        End Sub

        Dim succeeded As Boolean
        Dim failed As Boolean

        Public ReadOnly Property IsSucess As Boolean

            Get
                Return succeeded
            End Get

        End Property

        Public ReadOnly Property IsFailure As Boolean

            Get

                Return failed

            End Get

        End Property

        ''' <summary>
        ''' Success and failure exclude each other, and each setter clears the other flag.
        ''' </summary>
        Public Sub SetEndFailure()

            failed = True
            succeeded = False

        End Sub

        Public Sub SetEndSucces()

            failed = False
            succeeded = True

        End Sub

        ''' <summary>
        ''' Also clears the cancel request, so call it before reusing the helper for a new
        ''' operation.
        ''' </summary>
        Public Sub Reset()

            failed = False
            succeeded = False
            cancelled = False
            statusText = ""

        End Sub

    End Class
End Namespace
