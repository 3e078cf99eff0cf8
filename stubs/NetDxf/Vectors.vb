' Stand-in for netDxf (DXF writer library): the 2D and 3D points the add-in builds entities from.
Namespace Global.netDxf

    ''' <summary>A 2D point; X and Y are also reachable as v(0) and v(1).</summary>
    Public Structure Vector2
        Private _x As Double
        Private _y As Double

        Public Sub New(x As Double, y As Double)
            _x = x
            _y = y
        End Sub

        Public Property X As Double
            Get
                Return _x
            End Get
            Set(value As Double)
                _x = value
            End Set
        End Property

        Public Property Y As Double
            Get
                Return _y
            End Get
            Set(value As Double)
                _y = value
            End Set
        End Property

        Default Public Property Item(index As Integer) As Double
            Get
                Select Case index
                    Case 0 : Return _x
                    Case 1 : Return _y
                    Case Else : Throw New ArgumentOutOfRangeException(NameOf(index))
                End Select
            End Get
            Set(value As Double)
                Select Case index
                    Case 0 : _x = value
                    Case 1 : _y = value
                    Case Else : Throw New ArgumentOutOfRangeException(NameOf(index))
                End Select
            End Set
        End Property

        Public Shared Function Distance(a As Vector2, b As Vector2) As Double
            Dim dx As Double = a._x - b._x
            Dim dy As Double = a._y - b._y
            Return Math.Sqrt(dx * dx + dy * dy)
        End Function

        Public Shared Operator +(a As Vector2, b As Vector2) As Vector2
            Return New Vector2(a._x + b._x, a._y + b._y)
        End Operator

        Public Shared Operator *(a As Vector2, factor As Double) As Vector2
            Return New Vector2(a._x * factor, a._y * factor)
        End Operator
    End Structure

    ''' <summary>A 3D point.</summary>
    Public Structure Vector3
        ''' <summary>
        ''' Unlike netDxf, whose Vector3 exposes X, Y and Z as public settable properties, these are
        ''' fields that are fixed at construction and can be read only inside this assembly.
        ''' </summary>
        Friend ReadOnly X As Double
        Friend ReadOnly Y As Double
        Friend ReadOnly Z As Double

        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub
    End Structure

End Namespace
