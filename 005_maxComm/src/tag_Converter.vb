Imports System.Globalization

''' <summary>
''' A named conversion between the raw ECU value and the engineering value, one row of the
''' converter table that cConverterReader keeps. Compute goes from raw to engineering, ToEcu back:
''' RATIONAL_FUNC is (c0 x² + c1 x + c2) / (c3 x² + c4 x + c5) of the raw x; FORMULA evaluates
''' Formula / FormulaInv with X for the value; the tables interpolate TableX (raw) to TableY
''' (engineering) or take the step below; VERBAL gives the position of the raw code in VerbalX,
''' whose text id is VerbalTextIds at the same position. Arrays are stored as ';'-separated text.
''' </summary>
Public Class tag_Converter

    Public Shared Fields_Names As String() = {"NAME", "MODE", "RAT_COEFF", "FORMULA", "FORMULA_INV", "TABLE_X", "TABLE_Y",
                                              "INTERPOLATION", "VERBAL_X", "VERBAL_TEXT_IDS", "EXT_X", "EXT_COEFF", "EXT_NAMES"}

    Public Name As String = ""
    Public CurrentMode As ConverterMode = ConverterMode.RATIONAL_FUNC
    Public RatCoeff As Double() = {0, 1, 0, 0, 0, 1}
    Public Formula As String = "X"
    Public FormulaInv As String = "X"
    Public TableX As Double() = {}
    Public TableY As Double() = {}
    Public Interpolation As Boolean = True
    Public VerbalX As Integer() = {}
    Public VerbalTextIds As String() = {}
    Public ExtX As Integer = -1
    Public ExtCoeff As Double() = New Double(6) {}
    Public ExtNames As String() = {"", "", "", "", "", ""}

    Public Sub New()
    End Sub

    Public Sub New(ByVal name As String)
        Me.Name = name
    End Sub

    Public Sub New(ByVal r As DataRow)
        Build(r)
    End Sub

    Private Shared Function Numbers(ByVal s As String) As Double()
        Return Texts(s).Select(Function(x) Double.Parse(x, CultureInfo.InvariantCulture)).ToArray()
    End Function

    Private Shared Function Texts(ByVal s As String) As String()
        Return s.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Private Shared Function Join(ByVal v As Double()) As String
        Return String.Join(";", v.Select(Function(x) x.ToString("R", CultureInfo.InvariantCulture)))
    End Function

    Public Sub Build(ByVal r As DataRow)
        Dim f() As String = Fields_Names.Select(Function(n) If(r.Table.Columns.Contains(n) AndAlso Not IsDBNull(r(n)), CStr(r(n)), "")).ToArray()
        Name = f(0)
        CurrentMode = CType([Enum].Parse(GetType(ConverterMode), f(1)), ConverterMode)
        RatCoeff = Numbers(f(2))
        Formula = f(3)
        FormulaInv = f(4)
        TableX = Numbers(f(5))
        TableY = Numbers(f(6))
        Interpolation = (f(7) = "1")
        VerbalX = Numbers(f(8)).Select(Function(x) CInt(x)).ToArray()
        VerbalTextIds = Texts(f(9))
        ExtX = CInt(Val(f(10)))
        ExtCoeff = Numbers(f(11))
        ExtNames = f(12).Split(";"c)
    End Sub

    Public Sub ToDataRow(ByRef r As DataRow)
        Dim f() As String = {Name, CurrentMode.ToString(), Join(RatCoeff), Formula, FormulaInv, Join(TableX), Join(TableY),
                             If(Interpolation, "1", "0"), String.Join(";", VerbalX), String.Join(";", VerbalTextIds), CStr(ExtX), Join(ExtCoeff), String.Join(";", ExtNames)}
        For i As Integer = 0 To Fields_Names.Length - 1
            r(Fields_Names(i)) = f(i)
        Next
    End Sub

    Private Shared Function Evaluate(ByVal expression As String, ByVal x As Double) As Double
        Return CDbl(New DataTable().Compute(expression.ToUpper().Replace("X", "(" & x.ToString("R", CultureInfo.InvariantCulture) & ")"), ""))
    End Function

    ''' <summary>
    ''' Piecewise-linear (or step) lookup of x in xs, clamped at both ends.
    ''' </summary>
    Private Function Lookup(ByVal xs As Double(), ByVal ys As Double(), ByVal x As Double, ByVal interp As Boolean) As Double
        If x <= xs(0) Then Return ys(0)
        For i As Integer = 1 To xs.Length - 1
            If x < xs(i) Then
                If Not interp Then Return ys(i - 1)
                Return ys(i - 1) + (ys(i) - ys(i - 1)) * (x - xs(i - 1)) / (xs(i) - xs(i - 1))
            End If
        Next
        Return ys(ys.Length - 1)
    End Function

    ''' <summary>
    ''' Raw ECU value to engineering value.
    ''' </summary>
    Public Function Compute(ByVal x As Double) As Double
        Select Case CurrentMode
            Case ConverterMode.RATIONAL_FUNC
                Dim c() As Double = RatCoeff
                Return (c(0) * x * x + c(1) * x + c(2)) / (c(3) * x * x + c(4) * x + c(5))
            Case ConverterMode.FORMULA
                Return Evaluate(Formula, x)
            Case ConverterMode.TABLE_INTERP, ConverterMode.TABLE_STEP
                Return Lookup(TableX, TableY, x, CurrentMode = ConverterMode.TABLE_INTERP)
            Case ConverterMode.VERBAL
                Return Array.IndexOf(VerbalX, CInt(x))
            Case Else
                Return x
        End Select
    End Function

    ''' <summary>
    ''' Engineering value to raw ECU value. A rational function of second degree has two
    ''' solutions: root 0 takes the + sign of the square root, root 1 the - sign.
    ''' </summary>
    Public Function ToEcu(ByVal y As Double, Optional ByVal root As Integer = 0) As Double
        Select Case CurrentMode
            Case ConverterMode.RATIONAL_FUNC
                Dim c() As Double = RatCoeff
                Dim a As Double = c(0) - c(3) * y, b As Double = c(1) - c(4) * y, k As Double = c(2) - c(5) * y
                If a = 0 Then Return -k / b
                Return (-b + If(root = 0, 1, -1) * Math.Sqrt(b * b - 4 * a * k)) / (2 * a)
            Case ConverterMode.FORMULA
                Return Evaluate(FormulaInv, y)
            Case ConverterMode.TABLE_INTERP, ConverterMode.TABLE_STEP
                Return Lookup(TableY, TableX, y, CurrentMode = ConverterMode.TABLE_INTERP)
            Case ConverterMode.VERBAL
                Return VerbalX(CInt(y))
            Case Else
                Return y
        End Select
    End Function

    ''' <summary>
    ''' Text id of a raw code of a verbal converter, "" when the code is not listed.
    ''' </summary>
    Public Function Compute_VerbalTextId(ByVal x As Double) As String
        Dim i As Integer = Array.IndexOf(VerbalX, CInt(x))
        Return If(i < 0, "", VerbalTextIds(i))
    End Function

End Class

Public Class tag_ConverterList
    Public Items As New List(Of tag_Converter)

    Public Sub Add(ByVal c As tag_Converter)
        Items.Add(c)
    End Sub

    Public Sub Clear()
        Items.Clear()
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return Items.Count
        End Get
    End Property

    ''' <summary>
    ''' -1 when no converter has that name.
    ''' </summary>
    Public Function SearchIndex(ByVal name As String) As Integer
        Return Items.FindIndex(Function(c) c.Name = name)
    End Function
End Class

''' <summary>
''' The raw bytes of the values to write to the ECU: each engineering value goes through the
''' converter back to the raw value, and is appended in size bytes, low byte first, as the
''' Get_Local_Buffer_U* readers take them.
''' </summary>
Public Class tag_EcuVal
    Public Items As New List(Of Byte)

    Public Sub Clear()
        Items.Clear()
    End Sub

    Public Sub Add(ByVal value As String, ByVal size As Integer, ByVal conv As tag_Converter)
        Dim v As Double = CommonLibVB.Utils.String2Double(value)
        If conv IsNot Nothing Then v = conv.ToEcu(v)
        Dim raw As Long = CLng(Math.Round(v))
        For i As Integer = 0 To size - 1
            Items.Add(CByte((raw >> (8 * i)) And &HFF))
        Next
    End Sub
End Class
