Imports ExcelPlanAddin
Namespace Global.netDxf
    ''' <summary>
    ''' Represents an axis aligned bounding  rectangle.
    ''' </summary>
    Public Class BoundingRectangle

#Region "private fields"

        Private mMin As Vector2
        Private mMax As Vector2

#End Region

#Region "constructors"

        ''' <summary>
        ''' Creates a new BoundingRectangle.
        ''' </summary>
        ''' <param name="center">BoundingRectangle center.</param>
        ''' <param name="majorAxis">Major axis of the ellipse that defines the bounding rectangle.</param>
        ''' <param name="minorAxis">Minor axis of the ellipse that defines the bounding rectangle.</param>
        ''' <param name="rotation">Rotation of the major axis of the ellipse that defines the bounding rectangle.</param>
        ''' <remarks>The height and width values must be positives.</remarks>
        Public Sub New(ByVal center As Vector2, ByVal majorAxis As Double, ByVal minorAxis As Double, ByVal rotation As Double)
            ' Converts degrees to radians; the constant is pi / 180.
            Dim rot As Double = rotation * 0.017453292519943295

            ' The half-extents of a rotated ellipse with half axes a and b are sqrt((a cos t)^2 +
            ' (b sin t)^2) on X and sqrt((a sin t)^2 + (b cos t)^2) on Y. Example: axes 4 and 2 at
            ' 90 degrees give width 2 and height 4; at 0 degrees they give width 4 and height 2.
            Dim sx1 As Double = majorAxis * 0.5 * Math.Cos(rot)
            Dim sy1 As Double = minorAxis * 0.5 * Math.Sin(rot)
            Dim sx2 As Double = majorAxis * 0.5 * Math.Sin(rot)
            Dim sy2 As Double = minorAxis * 0.5 * Math.Cos(rot)

            Dim rectWidth As Double = Math.Sqrt(sx1 * sx1 + sy1 * sy1) * 2.0
            Dim rectHeight As Double = Math.Sqrt(sx2 * sx2 + sy2 * sy2) * 2.0

            Me.mMin = New Vector2(center.X - rectWidth * 0.5, center.Y - rectHeight * 0.5)
            Me.mMax = New Vector2(center.X + rectWidth * 0.5, center.Y + rectHeight * 0.5)
        End Sub

        ''' <summary>
        ''' Creates a new BoundingRectangle defined by the center and the radius of a circle.
        ''' </summary>
        ''' <param name="center">BoundingRectangle center.</param>
        ''' <param name="radius">Radius of the definition circle.</param>
        ''' <remarks>The radius value must be greater than zero.</remarks>
        Public Sub New(ByVal center As Vector2, ByVal radius As Double)
            ' A square with side 2 * radius, centred on center.
            Me.mMin = New Vector2(center.X - radius, center.Y - radius)
            Me.mMax = New Vector2(center.X + radius, center.Y + radius)
        End Sub

        ''' <summary>
        ''' Creates a new BoundingRectangle.
        ''' </summary>
        ''' <param name="center">BoundingRectangle center.</param>
        ''' <param name="width">BoundingRectangle width.</param>
        ''' <param name="height">BoundingRectangle height.</param>
        ''' <remarks>The height and width values must be positives.</remarks>
        Public Sub New(ByVal center As Vector2, ByVal width As Double, ByVal height As Double)
            ' Half the width and height are spread on each side of the center.
            Me.mMin = New Vector2(center.X - width * 0.5, center.Y - height * 0.5)
            Me.mMax = New Vector2(center.X + width * 0.5, center.Y + height * 0.5)
        End Sub

        ''' <summary>
        ''' Creates a new BoundingRectangle defined by its minimum and maximum points.
        ''' </summary>
        ''' <param name="min">Minimum point.</param>
        ''' <param name="max">Maximum point.</param>
        ''' <remarks>The maximum values must be greater the minimum.</remarks>
        Public Sub New(ByVal min As Vector2, ByVal max As Vector2)
            ' Both points are stored as given with no reordering. Width and Height assume max is
            ' not below min on either axis.
            Me.mMin = min
            Me.mMax = max
        End Sub

        ''' <summary>
        ''' Creates a new BoundingRectangle from a list of points.
        ''' </summary>
        ''' <param name="points">List of points.</param>
        ''' <remarks>The points list must have at least one point.</remarks>
        Public Sub New(ByVal points As IList(Of Vector2))
            If points Is Nothing Then Throw New ArgumentNullException("points", "The points list cannot be null.")

            ' The start values are extremes, so the first point replaces all four.
            Dim xmin As Double = Double.MaxValue
            Dim ymin As Double = Double.MaxValue
            Dim xmax As Double = Double.MinValue
            Dim ymax As Double = Double.MinValue

            ' An empty list gives the widest possible rectangle, so PointInside is true for every
            ' finite point. Width and Height then overflow to positive infinity.
            If points.Count = 0 Then
                Me.mMin = New Vector2(Double.MinValue, Double.MinValue)
                Me.mMax = New Vector2(Double.MaxValue, Double.MaxValue)
                Return
            End If

            For Each vertex As Vector2 In points
                If xmin > vertex.X Then xmin = vertex.X
                If ymin > vertex.Y Then ymin = vertex.Y
                If xmax < vertex.X Then xmax = vertex.X
                If ymax < vertex.Y Then ymax = vertex.Y
            Next

            Me.mMin = New Vector2(xmin, ymin)
            Me.mMax = New Vector2(xmax, ymax)
        End Sub

#End Region

#Region "public properties"

        ''' <summary>
        ''' Gets or sets the minimum point.
        ''' </summary>
        Public Property Min As Vector2
            Get
                Return Me.mMin
            End Get
            Set(ByVal value As Vector2)
                Me.mMin = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the maximum point.
        ''' </summary>
        Public Property Max As Vector2
            Get
                Return Me.mMax
            End Get
            Set(ByVal value As Vector2)
                Me.mMax = value
            End Set
        End Property

        ''' <summary>
        ''' Gets the rectangle center.
        ''' </summary>
        Public ReadOnly Property Center As Vector2
            Get
                ' The midpoint of the min and max corners.
                Return (Me.mMin + Me.mMax) * 0.5
            End Get
        End Property

        ''' <summary>
        ''' Gets the circle radius circumscribing the bounding rectangle.
        ''' </summary>
        Public ReadOnly Property Radius As Double
            Get
                ' Half the diagonal. Example: min (0,0) and max (6,8) give a diagonal of 10 and a
                ' radius of 5.
                Return Vector2.Distance(Me.mMin, Me.mMax) * 0.5
            End Get
        End Property

        ''' <summary>
        ''' Gets the rectangle width.
        ''' </summary>
        Public ReadOnly Property Width As Double
            Get
                Return Me.mMax.X - Me.mMin.X
            End Get
        End Property

        ''' <summary>
        ''' Gets the rectangle height.
        ''' </summary>
        Public ReadOnly Property Height As Double
            Get
                Return Me.mMax.Y - Me.mMin.Y
            End Get
        End Property

#End Region

#Region "public methods"

        ''' <summary>
        ''' Gets if a given point is inside the bounding rectangle.
        ''' </summary>
        ''' <param name="point">Point to check.</param>
        ''' <returns>True if the given point is inside the bounding rectangle, false otherwise.</returns>
        Public Function PointInside(ByVal point As Vector2) As Boolean
            ' Points on the edges count as inside.
            Return (point.X >= Me.mMin.X AndAlso point.X <= Me.mMax.X AndAlso point.Y >= Me.mMin.Y AndAlso point.Y <= Me.mMax.Y)
        End Function

        ''' <summary>
        ''' Computes the boolean union of two bounding rectangles.
        ''' </summary>
        ''' <param name="aabr1">First bounding rectangle.</param>
        ''' <param name="aabr2">Second bounding rectangle.</param>
        ''' <returns>A new BoundingRectangle defined by the boolean union of two bounding rectangles.</returns>
        Public Shared Function Union(ByVal aabr1 As BoundingRectangle, ByVal aabr2 As BoundingRectangle) As BoundingRectangle
            ' Nothing is treated as no rectangle. The other argument is returned as the same
            ' instance, not a copy.
            If aabr1 Is Nothing AndAlso aabr2 Is Nothing Then Return Nothing
            If aabr1 Is Nothing Then Return aabr2
            If aabr2 Is Nothing Then Return aabr1

            Dim newMin As Vector2 = New Vector2()
            Dim newMax As Vector2 = New Vector2()
            ' Components 0 and 1 of Vector2 are taken one at a time. The smaller min and the
            ' larger max on each are kept.
            For i As Integer = 0 To 1
                If aabr1.Min(i) <= aabr2.Min(i) Then
                    newMin(i) = aabr1.Min(i)
                Else
                    newMin(i) = aabr2.Min(i)
                End If

                If aabr1.Max(i) >= aabr2.Max(i) Then
                    newMax(i) = aabr1.Max(i)
                Else
                    newMax(i) = aabr2.Max(i)
                End If
            Next

            Return New BoundingRectangle(newMin, newMax)
        End Function

        ''' <summary>
        ''' Computes the boolean union of several bounding rectangles.
        ''' </summary>
        ''' <param name="rectangles">List of rectangles.</param>
        ''' <returns>A new BoundingRectangle defined by the boolean union of several bounding rectangles.</returns>
        Public Shared Function Union(ByVal rectangles As IList(Of BoundingRectangle)) As BoundingRectangle
            ' Starting from Nothing lets the first rectangle pass through unchanged. An empty
            ' list, or one holding only Nothing, returns Nothing.
            Dim result As BoundingRectangle = Nothing
            For Each aabr As BoundingRectangle In rectangles
                result = Union(result, aabr)
            Next
            Return result
        End Function

#End Region
    End Class
End Namespace
