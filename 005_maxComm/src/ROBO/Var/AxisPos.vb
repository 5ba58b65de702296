' Holds the robot's motion values in millimetre units and converts them to and from the
' controller's integer encoding. Each single-axis class keeps a Single and multiplies it by a
' fixed factor to get integer units, which CommonLib.BitEndianConverter turns into bytes. The
' byte-array constructors divide a word read by CommonLib.MyBuffer by the same factor. The group
' classes keep one object per axis, read their fields at offsets 0, 4, 8 and 12 in X, Y, Z, R
' order, and ToByteArray appends them in that same order. Their ToTreeNode builds a StatusTreeNode
' with one child per axis, and UpdateTreeNode later rewrites those children by index.
Namespace ROBO.Var

    Public Class AxisPosCenter
        Implements ICloneable

        Public Value As Single
        ''' <summary>
        ''' A position of 12.5 mm times this factor gives 125000 controller units.
        ''' </summary>
        Private Const CoordFactor As Single = 10000

        Public Sub New()
            Me.Value = 0
        End Sub

        Public Sub New(p_value As Single)
            Me.Value = p_value
        End Sub

        Public Overrides Function ToString() As String
            Return Me.Value.ToString("F4") & " mm"
        End Function


        Public Function ToString_1dec() As String
            Return Me.Value.ToString("F1") & " [mm]"
        End Function


        ''' <summary>
        ''' Produces a signed controller coordinate. The product is computed in Single, and the
        ''' implicit conversion to Long rounds to the nearest whole unit, which absorbs small Single
        ''' error in values such as 12.3456 mm. Results outside the Int32 range are clamped: 300000
        ''' mm gives 3000000000, which becomes Int32.MaxValue, so the CInt below cannot overflow.
        ''' </summary>
        Public Function ToRoboCoord() As Integer

            Dim l As Long = Me.Value * CoordFactor

            If l < System.Int32.MinValue Then
                l = System.Int32.MinValue
            ElseIf l > System.Int32.MaxValue Then
                l = System.Int32.MaxValue
            End If

            Return CInt(l)
        End Function


        ''' <summary>
        ''' Every ToRobo...ByteArray in this file calls GetBytes with the same False argument, so
        ''' all encoded fields share one byte layout.
        ''' </summary>
        Public Function ToRoboCoordByteArray() As Byte()
            Return CommonLib.BitEndianConverter.GetBytes(Me.ToRoboCoord, False)
        End Function

        Public Function Clone() As Object Implements System.ICloneable.Clone
            Return New AxisPosCenter(Me.Value)
        End Function

        ''' <summary>
        ''' The threshold is one controller unit (0.0001 mm). The test uses the magnitude, so
        ''' negative values are compared the same way as positive ones.
        ''' </summary>
        Public Function IsZero() As Boolean
            Return System.Math.Abs(Me.Value) < 0.0001
        End Function
    End Class


    ''' <summary>
    ''' A three-axis point built on the signed AxisPosCenter, so negative offsets keep their sign in
    ''' ToByteArray; unlike Coord it has no R axis and no byte-array constructor.
    ''' </summary>
    Public Class CenterCoord
        Implements ICloneable

        Public X As New AxisPosCenter
        Public Y As New AxisPosCenter
        Public Z As New AxisPosCenter

        Public Sub New()
            Me.X = New AxisPosCenter
            Me.Y = New AxisPosCenter
            Me.Z = New AxisPosCenter
        End Sub

        Public Sub New(p_x As Single, p_y As Single, p_z As Single)
            Me.X = New AxisPosCenter(p_x)
            Me.Y = New AxisPosCenter(p_y)
            Me.Z = New AxisPosCenter(p_z)
        End Sub

        Public Sub New(p As System.Drawing.PointF, p_z As Single)
            Me.X = New AxisPosCenter(p.X)
            Me.Y = New AxisPosCenter(p.Y)
            Me.Z = New AxisPosCenter(p_z)
        End Sub

        ''' <summary>
        ''' ToRoboCoord does not test for NaN, so this is the check to run before ToByteArray.
        ''' </summary>
        Public Function HasNaN() As Boolean
            If Single.IsNaN(Me.X.Value) Then Return True
            If Single.IsNaN(Me.Y.Value) Then Return True
            If Single.IsNaN(Me.Z.Value) Then Return True
            Return False
        End Function


        ''' <summary>
        ''' Children are added in X, Y, Z order, and UpdateTreeNode depends on that order.
        ''' </summary>
        Public Function ToTreeNode(title As String) As StatusTreeNode
            Dim node As New StatusTreeNode(title, "")
            node.Children.Add(New StatusTreeNode("X", X.ToString()))
            node.Children.Add(New StatusTreeNode("Y", Y.ToString()))
            node.Children.Add(New StatusTreeNode("Z", Z.ToString()))
            Return node
        End Function


        ''' <summary>
        ''' Expects a node made by ToTreeNode. It rewrites children 0 to 2 by position without
        ''' checking their labels, and a node with fewer children makes the list indexer throw
        ''' ArgumentOutOfRangeException.
        ''' </summary>
        Public Sub UpdateTreeNode(item As StatusTreeNode)
            item.Children(0).Value = X.ToString
            item.Children(1).Value = Y.ToString
            item.Children(2).Value = Z.ToString
        End Sub


        ''' <summary>
        ''' Concatenates the X, Y and Z encodings in that order, with no header or length prefix.
        ''' </summary>
        Public Function ToByteArray() As Byte()
            Dim byte_list As New List(Of Byte)
            byte_list.AddRange(Me.X.ToRoboCoordByteArray)
            byte_list.AddRange(Me.Y.ToRoboCoordByteArray)
            byte_list.AddRange(Me.Z.ToRoboCoordByteArray)
            Return byte_list.ToArray
        End Function

        Public Function Clone() As Object Implements System.ICloneable.Clone
            Return New CenterCoord(X.Value, Y.Value, Z.Value)
        End Function
    End Class


    ''' <summary>
    ''' Holds a velocity in mm/sec. The factor of 10 means the controller works in tenths, so 250.5
    ''' mm/sec travels as 2505.
    ''' </summary>
    Public Class MaxProfileVelocity
        Implements ICloneable

        Public Value As Single
        Private Const SpeedFactor As Single = 10

        Public Sub New()
            Me.Value = 0
        End Sub

        Public Sub New(p_value As Single)
            Me.Value = p_value
        End Sub

        ''' <summary>
        ''' Reads the unsigned word at pos and divides it by 10, so a raw 2505 becomes 250.5.
        ''' Because pos is a Byte, offsets above 255 cannot be expressed.
        ''' </summary>
        Public Sub New(b As Byte(), pos As Byte)
            Value = CommonLib.MyBuffer.GetULong(b, pos, True) / SpeedFactor
        End Sub

        Public Overrides Function ToString() As String
            Return Me.Value.ToString("F3") & " mm/sec"
        End Function

        ''' <summary>
        ''' There is no clamping here, unlike the coordinate conversions. CUInt rounds to the
        ''' nearest integer and raises OverflowException when the rounded product is negative or
        ''' above UInt32.MaxValue, so a velocity of -1 mm/sec fails.
        ''' </summary>
        Public Function ToRoboSpeed() As UInteger
            Return CUInt(Me.Value * SpeedFactor)
        End Function

        Public Function ToRoboSpeedByteArray() As Byte()
            Return CommonLib.BitEndianConverter.GetBytes(Me.ToRoboSpeed, False)
        End Function

        Public Function Clone() As Object Implements System.ICloneable.Clone
            Return New MaxProfileVelocity(Me.Value)
        End Function
    End Class


    ''' <summary>
    ''' Uses the same tenths encoding as MaxProfileVelocity, for mm/sec²; its conversion methods
    ''' keep the ToRoboSpeed names.
    ''' </summary>
    Public Class MaxAcceleration
        Implements ICloneable

        Public Value As Single
        Private Const AccelerationFactor As Single = 10

        Public Sub New()
            Me.Value = 0
        End Sub

        Public Sub New(p_value As Single)
            Me.Value = p_value
        End Sub

        Public Sub New(b As Byte(), pos As Byte)
            Value = CommonLib.MyBuffer.GetULong(b, pos, True) / AccelerationFactor
        End Sub

        Public Overrides Function ToString() As String
            Return Me.Value.ToString("F3") & " mm/sec²"
        End Function


        ''' <summary>
        ''' Rounding is half-to-even: 1.25 mm/sec² gives exactly 12.5, which CUInt turns into 12. A
        ''' negative value raises OverflowException, as in MaxProfileVelocity.
        ''' </summary>
        Public Function ToRoboSpeed() As UInteger
            Return CUInt(Me.Value * AccelerationFactor)
        End Function

        Public Function ToRoboSpeedByteArray() As Byte()
            Return CommonLib.BitEndianConverter.GetBytes(Me.ToRoboSpeed, False)
        End Function

        Public Function Clone() As Object Implements System.ICloneable.Clone
            Return New MaxAcceleration(Me.Value)
        End Function
    End Class


    ''' <summary>
    ''' Uses the same tenths-of-mm/sec encoding as MaxProfileVelocity. ToString shows one decimal
    ''' here, which is the full resolution the factor of 10 allows.
    ''' </summary>
    Public Class TransferSpeed
        Implements ICloneable

        Public Value As Single
        Private Const SpeedFactor As Single = 10

        Public Sub New()
            Me.Value = 0
        End Sub

        Public Sub New(p_value As Single)
            Me.Value = p_value
        End Sub

        Public Sub New(b As Byte(), pos As Byte)
            Value = CommonLib.MyBuffer.GetULong(b, pos, True) / SpeedFactor
        End Sub

        Public Overrides Function ToString() As String
            Return Me.Value.ToString("F1") & " mm/sec"
        End Function


        Public Function ToRoboSpeed() As UInteger
            Return CUInt(Me.Value * SpeedFactor)
        End Function

        Public Function ToRoboSpeedByteArray() As Byte()
            Return CommonLib.BitEndianConverter.GetBytes(Me.ToRoboSpeed, False)
        End Function

        Public Function Clone() As Object Implements System.ICloneable.Clone
            Return New TransferSpeed(Me.Value)
        End Function
    End Class


    ''' <summary>
    ''' Groups the four axis velocities. MaxAccelerations and TransferSpeeds below repeat this
    ''' layout and tree handling, and differ only in element type and tree title.
    ''' </summary>
    Public Class MaxProfileVelocities
        Implements ICloneable

        Public X As New MaxProfileVelocity
        Public Y As New MaxProfileVelocity
        Public Z As New MaxProfileVelocity
        Public R As New MaxProfileVelocity

        Public Sub New(b As Byte())
            Me.X = New MaxProfileVelocity(b, 0)
            Me.Y = New MaxProfileVelocity(b, 4)
            Me.Z = New MaxProfileVelocity(b, 8)
            Me.R = New MaxProfileVelocity(b, 12)
        End Sub

        Public Sub New()
            Me.X = New MaxProfileVelocity
            Me.Y = New MaxProfileVelocity
            Me.Z = New MaxProfileVelocity
            Me.R = New MaxProfileVelocity
        End Sub

        Public Sub New(p_x As Single, p_y As Single, p_z As Single, p_r As Single)
            Me.X = New MaxProfileVelocity(p_x)
            Me.Y = New MaxProfileVelocity(p_y)
            Me.Z = New MaxProfileVelocity(p_z)
            Me.R = New MaxProfileVelocity(p_r)
        End Sub


        ''' <summary>
        ''' The fixed title and the X, Y, Z, R child order form the layout that UpdateTreeNode
        ''' relies on.
        ''' </summary>
        Public Function ToTreeNode() As StatusTreeNode
            Dim node As New StatusTreeNode("Max profile velocity", "")

            node.Children.Add(New StatusTreeNode("X", X.ToString))
            node.Children.Add(New StatusTreeNode("Y", Y.ToString))
            node.Children.Add(New StatusTreeNode("Z", Z.ToString))
            node.Children.Add(New StatusTreeNode("R", R.ToString))

            Return node
        End Function


        ''' <summary>
        ''' Rewrites children 0 to 3 by position. The node must come from ToTreeNode, because a node
        ''' with fewer than four children makes the indexer throw ArgumentOutOfRangeException.
        ''' </summary>
        Public Sub UpdateTreeNode(item As StatusTreeNode)
            item.Children(0).Value = X.ToString
            item.Children(1).Value = Y.ToString
            item.Children(2).Value = Z.ToString
            item.Children(3).Value = R.ToString
        End Sub


        ''' <summary>
        ''' Because ToRoboSpeed does not clamp, one negative axis makes this whole call throw before
        ''' any bytes are returned.
        ''' </summary>
        Public Function ToByteArray() As Byte()
            Dim byte_list As New List(Of Byte)
            byte_list.AddRange(X.ToRoboSpeedByteArray)
            byte_list.AddRange(Y.ToRoboSpeedByteArray)
            byte_list.AddRange(Z.ToRoboSpeedByteArray)
            byte_list.AddRange(R.ToRoboSpeedByteArray)
            Return byte_list.ToArray
        End Function

        ''' <summary>
        ''' Builds new per-axis objects from the four values, so the copy shares no axis object with
        ''' the original.
        ''' </summary>
        Public Function Clone() As Object Implements System.ICloneable.Clone
            Return New MaxProfileVelocities(X.Value, Y.Value, Z.Value, R.Value)
        End Function
    End Class


    Public Class MaxAccelerations
        Implements ICloneable

        Public X As New MaxAcceleration
        Public Y As New MaxAcceleration
        Public Z As New MaxAcceleration
        Public R As New MaxAcceleration

        Public Sub New(b As Byte())
            Me.X = New MaxAcceleration(b, 0)
            Me.Y = New MaxAcceleration(b, 4)
            Me.Z = New MaxAcceleration(b, 8)
            Me.R = New MaxAcceleration(b, 12)
        End Sub

        Public Sub New()
            Me.X = New MaxAcceleration
            Me.Y = New MaxAcceleration
            Me.Z = New MaxAcceleration
            Me.R = New MaxAcceleration
        End Sub

        Public Sub New(p_x As Single, p_y As Single, p_z As Single, p_r As Single)
            Me.X = New MaxAcceleration(p_x)
            Me.Y = New MaxAcceleration(p_y)
            Me.Z = New MaxAcceleration(p_z)
            Me.R = New MaxAcceleration(p_r)
        End Sub


        Public Function ToTreeNode() As StatusTreeNode
            Dim node As New StatusTreeNode("Max accelerations", "")

            node.Children.Add(New StatusTreeNode("X", X.ToString))
            node.Children.Add(New StatusTreeNode("Y", Y.ToString))
            node.Children.Add(New StatusTreeNode("Z", Z.ToString))
            node.Children.Add(New StatusTreeNode("R", R.ToString))

            Return node
        End Function


        Public Sub UpdateTreeNode(item As StatusTreeNode)
            item.Children(0).Value = X.ToString
            item.Children(1).Value = Y.ToString
            item.Children(2).Value = Z.ToString
            item.Children(3).Value = R.ToString
        End Sub


        ''' <summary>
        ''' Appends the four encoded accelerations in X, Y, Z, R order; a negative axis throws, as
        ''' in MaxProfileVelocities.
        ''' </summary>
        Public Function ToByteArray() As Byte()
            Dim byte_list As New List(Of Byte)
            byte_list.AddRange(X.ToRoboSpeedByteArray)
            byte_list.AddRange(Y.ToRoboSpeedByteArray)
            byte_list.AddRange(Z.ToRoboSpeedByteArray)
            byte_list.AddRange(R.ToRoboSpeedByteArray)
            Return byte_list.ToArray
        End Function

        Public Function Clone() As Object Implements System.ICloneable.Clone
            Return New MaxAccelerations(X.Value, Y.Value, Z.Value, R.Value)
        End Function
    End Class


    Public Class TransferSpeeds
        Implements ICloneable

        Public X As New TransferSpeed
        Public Y As New TransferSpeed
        Public Z As New TransferSpeed
        Public R As New TransferSpeed

        Public Sub New(b As Byte())
            Me.X = New TransferSpeed(b, 0)
            Me.Y = New TransferSpeed(b, 4)
            Me.Z = New TransferSpeed(b, 8)
            Me.R = New TransferSpeed(b, 12)
        End Sub

        Public Sub New()
            Me.X = New TransferSpeed
            Me.Y = New TransferSpeed
            Me.Z = New TransferSpeed
            Me.R = New TransferSpeed
        End Sub


        Public Sub New(p_x As Single, p_y As Single, p_z As Single, p_r As Single)
            Me.X = New TransferSpeed(p_x)
            Me.Y = New TransferSpeed(p_y)
            Me.Z = New TransferSpeed(p_z)
            Me.R = New TransferSpeed(p_r)
        End Sub

        Public Function ToTreeNode() As StatusTreeNode
            Dim node As New StatusTreeNode("Transfer speed", "")

            node.Children.Add(New StatusTreeNode("X", X.ToString))
            node.Children.Add(New StatusTreeNode("Y", Y.ToString))
            node.Children.Add(New StatusTreeNode("Z", Z.ToString))
            node.Children.Add(New StatusTreeNode("R", R.ToString))

            Return node
        End Function


        Public Sub UpdateTreeNode(item As StatusTreeNode)
            item.Children(0).Value = X.ToString
            item.Children(1).Value = Y.ToString
            item.Children(2).Value = Z.ToString
            item.Children(3).Value = R.ToString
        End Sub


        ''' <summary>
        ''' Appends the four encoded speeds in X, Y, Z, R order; a negative axis throws, as in
        ''' MaxProfileVelocities.
        ''' </summary>
        Public Function ToByteArray() As Byte()
            Dim byte_list As New List(Of Byte)
            byte_list.AddRange(X.ToRoboSpeedByteArray)
            byte_list.AddRange(Y.ToRoboSpeedByteArray)
            byte_list.AddRange(Z.ToRoboSpeedByteArray)
            byte_list.AddRange(R.ToRoboSpeedByteArray)
            Return byte_list.ToArray
        End Function

        Public Function Clone() As Object Implements System.ICloneable.Clone
            Return New TransferSpeeds(X.Value, Y.Value, Z.Value, R.Value)
        End Function
    End Class


    ''' <summary>
    ''' Holds a page count and a page size as two unsigned 16-bit words, read from offsets 0 and 2
    ''' of the given buffer.
    ''' </summary>
    Public Class MemoryInfo
        Public NumPages As UShort = 0
        Public PageSize As UShort = 0

        Public Sub New()
            Me.NumPages = 0
            Me.PageSize = 0
        End Sub

        Public Sub New(b As Byte())
            Me.NumPages = CommonLib.MyBuffer.GetUWord(b, 0, True)
            Me.PageSize = CommonLib.MyBuffer.GetUWord(b, 2, True)
        End Sub

        ''' <summary>
        ''' Both values are shown as plain decimal numbers with no unit.
        ''' </summary>
        Public Function ToTreeNode() As StatusTreeNode
            Dim node As New StatusTreeNode("Memory info", "")

            node.Children.Add(New StatusTreeNode("Number of pages", Me.NumPages.ToString))
            node.Children.Add(New StatusTreeNode("Page size", Me.PageSize.ToString))

            Return node
        End Function

        ''' <summary>
        ''' Rewrites children 0 and 1 by position, so the node must come from ToTreeNode.
        ''' </summary>
        Public Sub UpdateTreeNode(item As StatusTreeNode)
            item.Children(0).Value = Me.NumPages.ToString
            item.Children(1).Value = Me.PageSize.ToString
        End Sub
    End Class


    ''' <summary>
    ''' The constructor fills the list with three entries because the tree methods index 0 to 2
    ''' directly. A list with fewer entries makes them throw ArgumentOutOfRangeException.
    ''' </summary>
    Public Class ErrorCodes
        Inherits System.Collections.Generic.List(Of ErrorCode)

        ''' <summary>
        ''' This field is shared and writable, so changing it alters the title of every tree built
        ''' afterwards, across all instances.
        ''' </summary>
        Public Shared ErrorCodesTitle As String = "Error codes"

        Public Sub New()
            Add(New ErrorCode)
            Add(New ErrorCode)
            Add(New ErrorCode)
        End Sub

        ''' <summary>
        ''' The first display shows each entry's raw Value as a bare number, so an entry of zero
        ''' appears as 0.
        ''' </summary>
        Public Function ToTreeNode() As StatusTreeNode
            Dim node As New StatusTreeNode(ErrorCodesTitle, "")

            node.Children.Add(New StatusTreeNode("Error code 0", Item(0).Value.ToString))
            node.Children.Add(New StatusTreeNode("Error code 1", Item(1).Value.ToString))
            node.Children.Add(New StatusTreeNode("Error code 2", Item(2).Value.ToString))

            Return node
        End Function


        ''' <summary>
        ''' Updates write ErrorCode.ToString instead, so on the first update a zero entry changes
        ''' from 0 to the shared no-error text.
        ''' </summary>
        Public Sub UpdateTreeNode(item As StatusTreeNode)
            item.Children(0).Value = Me.Item(0).ToString
            item.Children(1).Value = Me.Item(1).ToString
            item.Children(2).Value = Me.Item(2).ToString
        End Sub
    End Class


    Public Class ErrorCode
        Public Value As UInteger = 0

        ''' <summary>
        ''' This field is shared and writable, so a change applies to every ErrorCode's ToString.
        ''' </summary>
        Public Shared ErrorCodeStringNoError As String = "No error"

        Public Sub New()
            Me.Value = 0
        End Sub


        ''' <summary>
        ''' Always reads from offset 0, so to decode a later entry the caller must pass a buffer
        ''' that starts at it.
        ''' </summary>
        Public Sub New(b As Byte())
            Me.Value = CommonLib.MyBuffer.GetULong(b, 0, True)
        End Sub

        ''' <summary>
        ''' Zero maps to the shared no-error text. Any other value is padded to 18 digits, so 5
        ''' gives Error code, raw value: 000000000000000005.
        ''' </summary>
        Public Overrides Function ToString() As String
            If Me.Value = 0 Then Return ErrorCodeStringNoError
            Return "Error code, raw value: " & Me.Value.ToString("D18")
        End Function

    End Class


    ''' <summary>
    ''' Holds a four-axis position built on the unsigned AxisPos, so its encoding cannot carry
    ''' negative coordinates. GetPlaneSize and GetPlaneLocation reuse only X and Y as a 2-D size or
    ''' point.
    ''' </summary>
    Public Class Coord
        Implements ICloneable

        Public X As New ROBO.Var.AxisPos
        Public Y As New ROBO.Var.AxisPos
        Public Z As New ROBO.Var.AxisPos
        Public R As New ROBO.Var.AxisPos

        Public Function GetPlaneSize() As System.Drawing.SizeF
            Dim s As New System.Drawing.SizeF
            s.Width = Me.X.Value
            s.Height = Me.Y.Value
            Return s
        End Function

        Public Function GetPlaneLocation() As System.Drawing.PointF
            Dim l As New System.Drawing.PointF
            l.X = Me.X.Value
            l.Y = Me.Y.Value
            Return l
        End Function

        Public Sub New(b As Byte())
            Me.X = New ROBO.Var.AxisPos(b, 0)
            Me.Y = New ROBO.Var.AxisPos(b, 4)
            Me.Z = New ROBO.Var.AxisPos(b, 8)
            Me.R = New ROBO.Var.AxisPos(b, 12)
        End Sub

        Public Sub New()
            Me.X = New ROBO.Var.AxisPos
            Me.Y = New ROBO.Var.AxisPos
            Me.Z = New ROBO.Var.AxisPos
            Me.R = New ROBO.Var.AxisPos
        End Sub

        Public Sub New(p_x As Single, p_y As Single, p_z As Single, p_r As Single)
            Me.X = New ROBO.Var.AxisPos(p_x)
            Me.Y = New ROBO.Var.AxisPos(p_y)
            Me.Z = New ROBO.Var.AxisPos(p_z)
            Me.R = New ROBO.Var.AxisPos(p_r)
        End Sub

        ''' <summary>
        ''' A PointF supplies only X and Y and Z comes from p_z, so R is fixed at 0; the
        ''' three-Single constructor below does the same.
        ''' </summary>
        Public Sub New(p As System.Drawing.PointF, p_z As Single)
            Me.X = New ROBO.Var.AxisPos(p.X)
            Me.Y = New ROBO.Var.AxisPos(p.Y)
            Me.Z = New ROBO.Var.AxisPos(p_z)
            Me.R = New ROBO.Var.AxisPos(0)
        End Sub

        Public Sub New(p_x As Single, p_y As Single, p_z As Single)
            Me.X = New ROBO.Var.AxisPos(p_x)
            Me.Y = New ROBO.Var.AxisPos(p_y)
            Me.Z = New ROBO.Var.AxisPos(p_z)
            Me.R = New ROBO.Var.AxisPos(0)
        End Sub


        ''' <summary>
        ''' Any NaN axis, R included, returns True. ToRoboCoord does not test for NaN.
        ''' </summary>
        Public Function HasNaN() As Boolean
            If Single.IsNaN(Me.X.Value) Then Return True
            If Single.IsNaN(Me.Y.Value) Then Return True
            If Single.IsNaN(Me.Z.Value) Then Return True
            If Single.IsNaN(Me.R.Value) Then Return True
            Return False
        End Function


        Public Function ToTreeNode(title As String) As StatusTreeNode
            Dim node As New StatusTreeNode(title, "")

            node.Children.Add(New StatusTreeNode("X", X.ToString))
            node.Children.Add(New StatusTreeNode("Y", Y.ToString))
            node.Children.Add(New StatusTreeNode("Z", Z.ToString))
            node.Children.Add(New StatusTreeNode("R", R.ToString))

            Return node
        End Function


        Public Sub UpdateTreeNode(item As StatusTreeNode)
            item.Children(0).Value = X.ToString
            item.Children(1).Value = Y.ToString
            item.Children(2).Value = Z.ToString
            item.Children(3).Value = R.ToString
        End Sub


        ''' <summary>
        ''' Appends the X, Y, Z, R encodings. Each one is clamped to the unsigned range, so negative
        ''' positions are sent as 0.
        ''' </summary>
        Public Function ToByteArray() As Byte()
            Dim byte_list As New List(Of Byte)
            byte_list.AddRange(Me.X.ToRoboCoordByteArray)
            byte_list.AddRange(Me.Y.ToRoboCoordByteArray)
            byte_list.AddRange(Me.Z.ToRoboCoordByteArray)
            byte_list.AddRange(Me.R.ToRoboCoordByteArray)
            Return byte_list.ToArray
        End Function

        Public Function Clone() As Object Implements System.ICloneable.Clone
            Return New Coord(X.Value, Y.Value, Z.Value, R.Value)
        End Function
    End Class


    ''' <summary>
    ''' Holds a single-axis position in mm for Coord. Unlike AxisPosCenter, it can also be read from
    ''' bytes, and it encodes as unsigned.
    ''' </summary>
    Public Class AxisPos
        Implements System.ICloneable

        '* auf mm
        Public Value As Single
        Private Const CoordFactor As Single = 10000

        Public Sub New()
            Me.Value = 0
        End Sub

        Public Sub New(p_value As Single)
            Me.Value = p_value
        End Sub


        ''' <summary>
        ''' Reads the word as unsigned and divides it by 10000, so a raw 125000 gives 12.5 mm and no
        ''' decoded value is negative.
        ''' </summary>
        Public Sub New(b As Byte(), pos As Byte)
            Value = CommonLib.MyBuffer.GetULong(b, pos, True) / CoordFactor
        End Sub

        Public Overrides Function ToString() As String
            Return Me.Value.ToString("F4") & " mm"
        End Function


        ''' <summary>
        ''' Shows three decimals: 12.3456 prints as 12.346 [mm], using the current culture's decimal
        ''' separator.
        ''' </summary>
        Public Function ToString_1dec() As String
            Return Me.Value.ToString("F3") & " [mm]"
        End Function


        ''' <summary>
        ''' Clamps to the range 0 to UInt32.MaxValue after the rounding Single-to-Long conversion.
        ''' For example, -1.5 mm gives -15000 and is sent as 0, while 500000 mm gives 5000000000 and
        ''' becomes 4294967295.
        ''' </summary>
        Public Function ToRoboCoord() As UInteger
            Dim l As Long = Me.Value * CoordFactor

            If l < System.UInt32.MinValue Then
                l = System.UInt32.MinValue
            ElseIf l > System.UInt32.MaxValue Then
                l = System.UInt32.MaxValue
            End If

            Return CUInt(l)
        End Function


        Public Function ToRoboCoordByteArray() As Byte()
            Return CommonLib.BitEndianConverter.GetBytes(Me.ToRoboCoord, False)
        End Function

        Public Function Clone() As Object Implements System.ICloneable.Clone
            Return New AxisPos(Me.Value)
        End Function

        ''' <summary>
        ''' Any value under 0.0001 counts as zero, including every negative value, which matches
        ''' ToRoboCoord sending negatives as 0.
        ''' </summary>
        Public Function IsZero() As Boolean
            Return Me.Value < 0.0001
        End Function
    End Class

End Namespace
