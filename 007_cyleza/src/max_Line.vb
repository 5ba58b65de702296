''' <summary>
''' A straight segment from p0 to p1 on the canvas; hidden lines are neither drawn nor hit.
''' </summary>
Public Class max_Line
    ''' <summary>
    ''' Màu của đường
    ''' </summary>
    ''' <remarks></remarks>
    Public ForeColor As Color

    ''' <summary>
    ''' Chiều rộng đường kẻ
    ''' </summary>
    ''' <remarks></remarks>
    Public Width As Integer
    Public p0, p1 As Point

    'Thuộc tính các ký hiệu
    Public Name As String
    Public ID As Integer

    Public Selected As Boolean = False


    ''' <summary>
    ''' Thể hiện Hide/Show ký hiệu, HÀM vẽ sẽ không vẽ những ký hiệu nào bị ẩn
    ''' </summary>
    ''' <remarks></remarks>
    Public Visible As Boolean = True

    Public Sub Draw(ByRef g As Graphics)
        If Not Visible Then Return

        Dim p As Pen = New Pen(ForeColor, Width)
        ' Selection overrides ForeColor with a yellow dash two pixels wider, e.g. Width 3 draws at
        ' 5.
        If Selected Then
            p.Width = p.Width + 2
            p.DashCap = Drawing2D.DashCap.Flat
            p.DashStyle = Drawing2D.DashStyle.Dash
            p.Color = Color.Yellow
        End If
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        g.DrawLine(p, p0, p1)
        p.Dispose()
    End Sub

    ' adds some internal variables to keep track

    Dim TestRegion As Region
    Dim TestPath As Drawing2D.GraphicsPath
    Dim TestPen As Pen

    ' a method that sets up the "test" objects and builds the test region

    Private Sub SetupTestRegions()
        If TestRegion IsNot Nothing Then TestRegion.Dispose()
        If TestPath IsNot Nothing Then TestPath.Dispose()
        If TestPen IsNot Nothing Then TestPen.Dispose()
        ' setup a path and add the segment

        TestPath = New Drawing2D.GraphicsPath()
        ' we have to create a pen that is used to widen the size
        ' of this segment to make it easier to test for.  The
        ' chosen width is arbitrary - use what feels right.
        TestPen = New Pen(Color.Black, 7)
        ' The path is rebuilt from the current endpoints on every test, so it always follows Move.
        ' The 7-pixel pen gives about 3.5 pixels of tolerance each side: for (0,0)-(100,0), point
        ' (50,3) hits and (50,5) misses.
        TestPath.AddLine(p0, p1)
        ' widen the path of our actual drawing.
        TestPath.Widen(TestPen)
        ' setup the test region given this path.

        TestRegion = New Region(TestPath)
    End Sub

    ' a public method that tests for a hit

    Public Function HitTest(ByVal p As Point) As Boolean
        SetupTestRegions()
        If (Not Visible) Then
            Return False
        End If
        Return TestRegion.IsVisible(p)
    End Function

    ' a public function that tests if the passed in rectangle
    ' intersects the region


    Public Function IntersectsWith(ByVal r As Rectangle) As Boolean
        SetupTestRegions()
        If (Not Visible) Then
            Return False
        End If
        ' note, you could result "more correct" results by doing a more
        ' accurate curve/rectangle test here. But that requires
        ' more advanced math.
        ' the results should be "good enough" visually.
        Return TestRegion.IsVisible(r)
    End Function

    ' a public function to move the line by a specific point value

    Public Sub Move(ByVal dx As Integer, ByVal dy As Integer)
        ' Both endpoints shift by the same offset, so length and direction are kept: Move(5,-2)
        ' takes (10,10)-(20,10) to (15,8)-(25,8).
        Me.p0.X += dx
        p0.Y += dy

        p1.X += dx
        p1.Y += dy
        ' the Region store the value we calc'd in SetupTestRegions(),
        ' don't touch the value here
    End Sub

    Public Sub Move(ByVal d As Point)
        Me.p0.X += d.X
        p0.Y += d.Y

        p1.X += d.X
        p1.Y += d.Y
        ' the Region store the value we calc'd in SetupTestRegions(),
        ' don't touch the value here
    End Sub
End Class
