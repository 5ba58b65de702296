' Defines the serializable records of a saved calibration or configuration set. A list object
' holds the names, the save time, an 8192-byte binary image with its hash and length, named arrays
' of parameter values, and diagnostic entries. Exists and Find look parameters up by NomeId, and
' two comparers give the sort orders for parameters and for diagnostics. A SerializationBinder
' limits which of these types a BinaryFormatter may create when a set is read back.
Imports System
Imports System.Collections.Generic

<Serializable>
Public Class tag_SaveParList
    Public NomeCalibrazione As String
    Public NomeConfig As String
    Public DataSalvataggio As DateTime
    Public BinaryData(8191) As Byte
    Public BinaryHash As String = ""
    Public BinaryLen As Integer = 0
    Public Items As New List(Of tag_SavePar)
    Public Diags As New List(Of tag_Diag)

    Public Sub New()
        Items.Clear()
        Diags.Clear()
        For i As Integer = 0 To BinaryData.Length - 1
            BinaryData(i) = 0
        Next
    End Sub
    ''' <summary>
    ''' A linear scan. When NomeId values repeat, the first match wins, and Find returns Nothing
    ''' when nothing matches.
    ''' </summary>
    Public Function Exists(ByVal nome_id As String) As Boolean
        For Each item As tag_SavePar In Items
            If item.NomeId = nome_id Then
                Return True
            End If
        Next
        Return False
    End Function
    Public Function Find(ByVal nome_id As String) As String()
        For Each item As tag_SavePar In Items
            If item.NomeId = nome_id Then
                Return item.Values
            End If
        Next
        Return Nothing
    End Function
End Class

''' <summary>
''' Classe usata sia per configurazione che per calibrazioni.
''' </summary>
<Serializable>
Public Class tag_SavePar
    Public NomeId As String

    Public Values() As String

    Public Sub New()
    End Sub
    Public Sub New(ByVal nome_id As String, ByVal current_values() As String)
        NomeId = nome_id
        Values = current_values
    End Sub

End Class

Public Class tag_SaveVar
    Public NomeId As String
    Public Value As String
    Public Sub New()
    End Sub
End Class

<Serializable>
Public Class tag_Diag
    Public NomeId As String
    Public Values() As String
    Public CodiceErrore As String = ""

    Public Sub New()

    End Sub
    Public Sub New(ByVal nome_id As String, ByVal current_values() As String, ByVal codice_errore As String)
        NomeId = nome_id
        Values = current_values
        CodiceErrore = codice_errore
    End Sub
End Class

Public Class tag_SaveParList_SortItems
    Implements IComparer(Of tag_SavePar)
    ''' <summary>
    ''' Uses the culture-sensitive String.CompareTo, and x.NomeId must not be Nothing.
    ''' </summary>
    Public Function Compare(x As tag_SavePar, y As tag_SavePar) As Integer Implements IComparer(Of tag_SavePar).Compare
        Return x.NomeId.CompareTo(y.NomeId)
    End Function
End Class
Public Class tag_SaveParList_SortDiags
    Implements IComparer(Of tag_Diag)
    ''' <summary>
    ''' Within one NomeId, numeric codes come before non-numeric ones and compare by value, so codes
    ''' 2, 10 and E1 sort in that order. Non-numeric codes compare ordinally, and TryParse uses the
    ''' current culture.
    ''' </summary>
    Public Function Compare(x As tag_Diag, y As tag_Diag) As Integer Implements IComparer(Of tag_Diag).Compare
        If (x.NomeId = y.NomeId) Then
            Dim a As Double, b As Double
            Dim xNum As Boolean = Double.TryParse(x.CodiceErrore, a)
            Dim yNum As Boolean = Double.TryParse(y.CodiceErrore, b)
            If xNum AndAlso yNum Then Return a.CompareTo(b)
            If xNum <> yNum Then Return If(xNum, -1, 1)
            Return String.Compare(x.CodiceErrore, y.CodiceErrore, StringComparison.Ordinal)
        Else
            Return x.NomeId.CompareTo(y.NomeId)
        End If
    End Function
End Class

''' <summary>
''' Lets a BinaryFormatter build only the classes of a saved set, so that reading a calibration
''' file creates no other type.
''' </summary>
Public Class tag_SaveParList_Binder
    Inherits System.Runtime.Serialization.SerializationBinder
    Public Overrides Function BindToType(assemblyName As String, typeName As String) As Type
        ' Type.GetType returns Nothing for a name it cannot resolve. Nothing matches no entry in
        ' the list, so such names are rejected as well.
        Dim t As Type = Type.GetType(typeName & ", " & assemblyName)
        If Array.IndexOf(New Type() {GetType(tag_SaveParList), GetType(tag_SavePar), GetType(tag_Diag), GetType(List(Of tag_SavePar)), GetType(List(Of tag_Diag))}, t) < 0 Then
            Throw New System.Runtime.Serialization.SerializationException(typeName)
        End If
        Return t
    End Function
End Class
