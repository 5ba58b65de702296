''' <summary>
''' Wraps a Windows Forms control to answer geometric questions about it: its centre point, and
''' whether a rectangle or point touches it. The rectangle test rebuilds its region from the
''' control's current Bounds on every call, so it follows moves and resizes with no refresh step.
''' </summary>
Public Class CControl

    Dim _r As Region
    Dim _path As Drawing2D.GraphicsPath
    Dim _pen As Pen
    Dim _c As Windows.Forms.Control

    Public Sub New(ByRef c As Windows.Forms.Control)
        _c = c
    End Sub

    Property Control As Windows.Forms.Control
        Get
            Return _c
        End Get
        Set(value As Windows.Forms.Control)
            _c = value
        End Set
    End Property

    ''' <summary>
    ''' Location and Bounds are relative to the parent, so the centre is in parent coordinates.
    ''' Width / 2 is a Double, and the compound assignment rounds it back to Integer: Location
    ''' (10,20) with size 101×40 gives X = 60.5, which rounds to even as 60, so the result is
    ''' (60,40).
    ''' </summary>
    Function MidPoint() As Point
        Dim p = _c.Location
        With p
            .X += _c.Width / 2
            .Y += _c.Height / 2
        End With
        Return p
    End Function

    ''' <summary>
    ''' The previous region, path and pen are disposed before being replaced, so repeated calls
    ''' don't pile up GDI objects. Widen with a 7-pixel pen turns the rectangle outline into a band
    ''' about 7 pixels wide along the control's border.
    ''' </summary>
    Private Sub MakeRegion()
        If _r IsNot Nothing Then _r.Dispose()
        If _path IsNot Nothing Then _path.Dispose()
        If _pen IsNot Nothing Then _pen.Dispose()
        _path = New Drawing2D.GraphicsPath
        _pen = New Pen(Color.Black, 7)
        With _path
            .AddRectangle(_c.Bounds)
            .Widen(_pen)
        End With
        _r = New Region(_path)
    End Sub

    Function IntersectsWith(r As Rectangle) As Boolean
        MakeRegion()
        Return _r.IsVisible(r)
    End Function

    ''' <summary>
    ''' This overload skips the widened region and uses plain Bounds.
    ''' </summary>
    Function IntersectsWith(p As Point) As Boolean
        Return _c.Bounds.Contains(p)
    End Function
End Class
