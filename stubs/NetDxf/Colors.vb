' Stand-in for netDxf (DXF writer library): colours (AutoCAD Color Index or true colour) and lineweights.
Imports System.Drawing

Namespace Global.netDxf

    ''' <summary>
    ''' A DXF colour: an AutoCAD Color Index (1-255, 256 = by layer, 0 = by block) and, when built from
    ''' RGB, the true colour too. A true colour is written with the nearest index beside it, for readers
    ''' that know only the index.
    ''' </summary>
    Public Class AciColor
        Friend ReadOnly Index As Short
        ''' <summary>&amp;H00RRGGBB, or -1 when the colour is an index only.</summary>
        Friend ReadOnly TrueColor As Integer = -1

        Public Sub New(index As Short)
            If index < 0 OrElse index > 256 Then Throw New ArgumentOutOfRangeException(NameOf(index), "An AutoCAD colour index lies between 0 and 256.")
            Me.Index = index
        End Sub

        Public Sub New(r As Byte, g As Byte, b As Byte)
            TrueColor = (CInt(r) << 16) Or (CInt(g) << 8) Or b
            Index = NearestIndex(r, g, b)
        End Sub

        Public Sub New(color As Color)
            Me.New(color.R, color.G, color.B)
        End Sub

        Friend Shared ReadOnly Property ByLayer As AciColor
            Get
                Return New AciColor(CShort(256))
            End Get
        End Property

        Friend ReadOnly Property IsByLayer As Boolean
            Get
                Return Index = 256 AndAlso TrueColor < 0
            End Get
        End Property

        Friend Function SameAs(other As AciColor) As Boolean
            Return other IsNot Nothing AndAlso other.Index = Index AndAlso other.TrueColor = TrueColor
        End Function

        ' The RGB of each index 1-255. Indexes 10-249 are 24 hues 15 degrees apart, each in five
        ' brightnesses, alternately at full and half saturation; 250-255 are greys.
        Private Shared _palette As Integer(,)

        Friend Shared Function Rgb(index As Integer) As Integer()
            If _palette Is Nothing Then BuildPalette()
            Return New Integer() {_palette(index, 0), _palette(index, 1), _palette(index, 2)}
        End Function

        Private Shared Sub BuildPalette()
            Dim p(255, 2) As Integer
            Dim basic As Integer(,) = {{0, 0, 0}, {255, 0, 0}, {255, 255, 0}, {0, 255, 0}, {0, 255, 255},
                                       {0, 0, 255}, {255, 0, 255}, {255, 255, 255}, {128, 128, 128}, {192, 192, 192}}
            For i As Integer = 0 To 9
                For c As Integer = 0 To 2 : p(i, c) = basic(i, c) : Next
            Next
            Dim values As Double() = {255, 204, 153, 127, 76}
            For i As Integer = 10 To 249
                Dim hue As Double = ((i \ 10) - 1) * 15.0
                Dim v As Double = values(((i Mod 10) \ 2))
                Dim s As Double = If(i Mod 2 = 0, 1.0, 0.5)
                Dim rgbv As Double() = HsvToRgb(hue, s, v)
                For c As Integer = 0 To 2 : p(i, c) = CInt(Math.Round(rgbv(c))) : Next
            Next
            Dim greys As Integer() = {51, 80, 105, 130, 190, 255}
            For i As Integer = 250 To 255
                For c As Integer = 0 To 2 : p(i, c) = greys(i - 250) : Next
            Next
            _palette = p
        End Sub

        Private Shared Function HsvToRgb(hue As Double, s As Double, v As Double) As Double()
            Dim h As Double = hue / 60.0
            Dim sector As Integer = CInt(Math.Floor(h)) Mod 6
            Dim f As Double = h - Math.Floor(h)
            Dim p As Double = v * (1 - s)
            Dim q As Double = v * (1 - s * f)
            Dim t As Double = v * (1 - s * (1 - f))
            Select Case sector
                Case 0 : Return {v, t, p}
                Case 1 : Return {q, v, p}
                Case 2 : Return {p, v, t}
                Case 3 : Return {p, q, v}
                Case 4 : Return {t, p, v}
                Case Else : Return {v, p, q}
            End Select
        End Function

        Private Shared Function NearestIndex(r As Integer, g As Integer, b As Integer) As Short
            ' Index 7 is drawn black on a light background and white on a dark one, so pure black
            ' and pure white both map to it.
            If (r = 0 AndAlso g = 0 AndAlso b = 0) OrElse (r = 255 AndAlso g = 255 AndAlso b = 255) Then Return 7
            Dim best As Integer = 1
            Dim bestDist As Long = Long.MaxValue
            For i As Integer = 1 To 255
                If i = 7 Then Continue For
                Dim c As Integer() = Rgb(i)
                Dim d As Long = CLng(c(0) - r) ^ 2 + CLng(c(1) - g) ^ 2 + CLng(c(2) - b) ^ 2
                If d < bestDist Then bestDist = d : best = i
            Next
            Return CShort(best)
        End Function
    End Class

    ''' <summary>
    ''' A lineweight in hundredths of a millimetre (e.g. 30 = 0.30 mm); -1 by layer, -2 by block,
    ''' -3 the drawing's default.
    ''' </summary>
    Public Class Lineweight
        Friend ReadOnly Value As Short

        Public Sub New(value As Short)
            If value < -3 OrElse value > 211 Then Throw New ArgumentOutOfRangeException(NameOf(value), "A lineweight lies between -3 and 211 hundredths of a millimetre.")
            Me.Value = value
        End Sub
    End Class

End Namespace
