' Stand-in for XUtilityLib.RtfWriter: tables (rows, merged cells, borders, sizes) and images, written as RTF.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Text

Namespace XUtilityLib.RtfWriter

    ''' <summary>One side of a cell's frame. A style set here overrides the table's inner/outer border.</summary>
    Public Class Border
        Private style1 As BorderStyle = BorderStyle.None
        Friend IsSet As Boolean
        ''' <summary>Width in points; 0 takes the width of the table's inner or outer border.</summary>
        Public Property Width As Single

        Public Property Style As BorderStyle
            Get
                Return style1
            End Get
            Set(ByVal value As BorderStyle)
                style1 = value
                IsSet = True
            End Set
        End Property
    End Class

    ''' <summary>A picture in a cell, written as PNG. Its margins (points) move it inside the cell.</summary>
    Public Class RtfImage
        Private ReadOnly png As Byte()
        Private ReadOnly widthPx As Integer
        Private ReadOnly heightPx As Integer
        Private ReadOnly margins1 As New Dictionary(Of Direction, Single)

        Friend Sub New(ByVal img As Image)
            widthPx = img.Width
            heightPx = img.Height
            Using ms As New MemoryStream()
                img.Save(ms, ImageFormat.Png)
                png = ms.ToArray()
            End Using
        End Sub

        Public Property Margins(ByVal d As Direction) As Single
            Get
                Dim v As Single
                If margins1.TryGetValue(d, v) Then Return v
                Return 0
            End Get
            Set(ByVal value As Single)
                margins1(d) = value
            End Set
        End Property

        ''' <summary>Paragraph indents/spacing from the margins, then the picture group.</summary>
        Friend Function ToRtf() As String
            Dim sb As New StringBuilder()
            sb.Append("\li" & RtfDocument.Twips(Margins(Direction.Left)))
            sb.Append("\ri" & RtfDocument.Twips(Margins(Direction.Right)))
            sb.Append("\sb" & RtfDocument.Twips(Margins(Direction.Top)))
            sb.Append("\sa" & RtfDocument.Twips(Margins(Direction.Bottom)))
            sb.Append("{\pict\pngblip\picw" & widthPx & "\pich" & heightPx)
            ' One pixel is laid out as one point, the unit of the table's widths.
            sb.Append("\picwgoal" & widthPx * 20 & "\pichgoal" & heightPx * 20).AppendLine()
            For i As Integer = 0 To png.Length - 1
                sb.Append(png(i).ToString("x2"))
                If i Mod 64 = 63 Then sb.AppendLine()
            Next
            sb.Append("}")
            Return sb.ToString()
        End Function
    End Class

    Public Class RtfTableCell
        Friend ReadOnly Row As Integer
        Friend ReadOnly Col As Integer
        ''' <summary>The top-left cell of the merged block this cell is in (itself when not merged).</summary>
        Friend Owner As RtfTableCell
        Friend RowSpan As Integer = 1
        Friend ColSpan As Integer = 1
        Friend ReadOnly Blocks As New List(Of Object)
        Private ReadOnly borders1 As New Dictionary(Of Direction, Border)

        Public Property Alignment As Align = Align.None
        Public Property AlignmentVertical As AlignVertical = AlignVertical.Top
        Public ReadOnly Property DefaultCharFormat As New RtfCharFormat

        Friend Sub New(ByVal row As Integer, ByVal col As Integer)
            Me.Row = row
            Me.Col = col
            Owner = Me
        End Sub

        Public Function addParagraph() As RtfParagraph
            Dim p As New RtfParagraph()
            Blocks.Add(p)
            Return p
        End Function

        Public Function addImage(ByVal img As Image) As RtfImage
            Dim i As New RtfImage(img)
            Blocks.Add(i)
            Return i
        End Function

        Public Function Borders(ByVal d As Direction) As Border
            Dim b As Border = Nothing
            If Not borders1.TryGetValue(d, b) Then
                b = New Border()
                borders1(d) = b
            End If
            Return b
        End Function

        Friend Function HasImage() As Boolean
            For Each b In Blocks
                If TypeOf b Is RtfImage Then Return True
            Next
            Return False
        End Function

        Friend Function BorderIfSet(ByVal d As Direction) As Border
            Dim b As Border = Nothing
            If borders1.TryGetValue(d, b) AndAlso b.IsSet Then Return b
            Return Nothing
        End Function
    End Class

    Public Class RtfTable
        Private ReadOnly rows As Integer
        Private ReadOnly cols As Integer
        Private ReadOnly doc As RtfDocument
        Private ReadOnly cells As RtfTableCell(,)
        Private ReadOnly colWidths As Single()
        Private ReadOnly rowHeights As Single()
        Private innerStyle As BorderStyle = BorderStyle.None
        Private innerWidth As Single
        Private outerStyle As BorderStyle = BorderStyle.None
        Private outerWidth As Single

        Public Property Alignment As Align = Align.None
        ''' <summary>Rows at the top repeated on each page (\trhdr).</summary>
        Public Property TitleRowCount As Integer

        Friend Sub New(ByVal rowCount As Integer, ByVal colCount As Integer, ByVal doc As RtfDocument)
            If rowCount < 1 OrElse colCount < 1 Then Throw New ArgumentException("A table needs at least one row and one column.")
            rows = rowCount
            cols = colCount
            Me.doc = doc
            ReDim cells(rows - 1, cols - 1)
            ReDim colWidths(cols - 1)
            ReDim rowHeights(rows - 1)
            For r As Integer = 0 To rows - 1
                For c As Integer = 0 To cols - 1
                    cells(r, c) = New RtfTableCell(r, c)
                Next
            Next
        End Sub

        Public ReadOnly Property RowCount As Integer
            Get
                Return rows
            End Get
        End Property

        ''' <summary>The cell at (row, col); for a cell inside a merged block, the block's top-left cell.</summary>
        Public Function cell(ByVal row As Integer, ByVal col As Integer) As RtfTableCell
            CheckCell(row, col)
            Return cells(row, col).Owner
        End Function

        Public Sub merge(ByVal topRow As Integer, ByVal leftCol As Integer, ByVal rowSpan As Integer, ByVal colSpan As Integer)
            If rowSpan < 1 OrElse colSpan < 1 Then Throw New ArgumentException("Merge spans must be at least 1.")
            CheckCell(topRow, leftCol)
            CheckCell(topRow + rowSpan - 1, leftCol + colSpan - 1)
            If rowSpan = 1 AndAlso colSpan = 1 Then Return
            For r As Integer = topRow To topRow + rowSpan - 1
                For c As Integer = leftCol To leftCol + colSpan - 1
                    Dim o = cells(r, c).Owner
                    If o.RowSpan > 1 OrElse o.ColSpan > 1 Then
                        Throw New InvalidOperationException("Cells (" & topRow & "," & leftCol & ") to (" & (topRow + rowSpan - 1) & "," & (leftCol + colSpan - 1) & ") overlap a merged block at (" & o.Row & "," & o.Col & ").")
                    End If
                Next
            Next
            Dim first = cells(topRow, leftCol)
            first.RowSpan = rowSpan
            first.ColSpan = colSpan
            For r As Integer = topRow To topRow + rowSpan - 1
                For c As Integer = leftCol To leftCol + colSpan - 1
                    cells(r, c).Owner = first
                Next
            Next
        End Sub

        ''' <summary>Column width in points.</summary>
        Public Sub setColWidth(ByVal col As Integer, ByVal width As Single)
            CheckCell(0, col)
            colWidths(col) = width
        End Sub

        ''' <summary>Minimum row height in points.</summary>
        Public Sub setRowHeight(ByVal row As Integer, ByVal height As Single)
            CheckCell(row, 0)
            rowHeights(row) = height
        End Sub

        ''' <summary>Borders between cells; width in points.</summary>
        Public Sub setInnerBorder(ByVal style As BorderStyle, ByVal width As Single)
            innerStyle = style
            innerWidth = width
        End Sub

        ''' <summary>Borders round the table; width in points.</summary>
        Public Sub setOuterBorder(ByVal style As BorderStyle, ByVal width As Single)
            outerStyle = style
            outerWidth = width
        End Sub

        Private Sub CheckCell(ByVal row As Integer, ByVal col As Integer)
            If row < 0 OrElse row >= rows OrElse col < 0 OrElse col >= cols Then
                Throw New ArgumentOutOfRangeException("cell", "Cell (" & row & "," & col & ") is outside the " & rows & "x" & cols & " table.")
            End If
        End Sub

        ''' <summary>Control words of one side of a cell's frame; "" when it has none.</summary>
        Private Function BorderRtf(ByVal r As Integer, ByVal c As Integer, ByVal d As Direction) As String
            Dim o = cells(r, c).Owner
            Dim lastRow = o.Row + o.RowSpan - 1
            Dim lastCol = o.Col + o.ColSpan - 1
            Dim onBlockEdge, onTableEdge As Boolean
            Select Case d
                Case Direction.Top : onBlockEdge = (r = o.Row) : onTableEdge = (o.Row = 0)
                Case Direction.Bottom : onBlockEdge = (r = lastRow) : onTableEdge = (lastRow = rows - 1)
                Case Direction.Left : onBlockEdge = (c = o.Col) : onTableEdge = (o.Col = 0)
                Case Else : onBlockEdge = (c = lastCol) : onTableEdge = (lastCol = cols - 1)
            End Select
            If Not onBlockEdge Then Return ""
            Dim style = If(onTableEdge, outerStyle, innerStyle)
            Dim width = If(onTableEdge, outerWidth, innerWidth)
            Dim own = o.BorderIfSet(d)
            If own IsNot Nothing Then
                style = own.Style
                If own.Width > 0 Then width = own.Width
            End If
            If style = BorderStyle.None Then Return ""
            Dim kw As String
            Select Case d
                Case Direction.Top : kw = "\clbrdrt"
                Case Direction.Bottom : kw = "\clbrdrb"
                Case Direction.Left : kw = "\clbrdrl"
                Case Else : kw = "\clbrdrr"
            End Select
            ' \brdrw is in twips, at most 75; no width given means the thinnest line.
            Dim tw = Math.Min(75, Math.Max(1, RtfDocument.Twips(width)))
            Return kw & If(style = BorderStyle.Dotted, "\brdrdot", "\brdrs") & "\brdrw" & tw
        End Function

        Friend Sub Render(ByVal sb As StringBuilder)
            ' Columns without a width share what the set ones leave of the text width.
            Dim widthsTw(cols - 1) As Integer
            Dim unset As Integer = 0
            Dim used As Integer = 0
            For c As Integer = 0 To cols - 1
                If colWidths(c) > 0 Then
                    widthsTw(c) = RtfDocument.Twips(colWidths(c))
                    used += widthsTw(c)
                Else
                    unset += 1
                End If
            Next
            If unset > 0 Then
                Dim share = Math.Max(1, (doc.TextWidthTwips() - used) \ unset)
                For c As Integer = 0 To cols - 1
                    If colWidths(c) <= 0 Then widthsTw(c) = share
                Next
            End If

            For r As Integer = 0 To rows - 1
                sb.Append("\trowd\trgaph108\trleft0")
                Select Case Alignment
                    Case Align.Left : sb.Append("\trql")
                    Case Align.Center : sb.Append("\trqc")
                    Case Align.Right : sb.Append("\trqr")
                End Select
                If rowHeights(r) > 0 Then sb.Append("\trrh" & RtfDocument.Twips(rowHeights(r)))
                If r < TitleRowCount Then sb.Append("\trhdr")
                sb.AppendLine()
                Dim x As Integer = 0
                For c As Integer = 0 To cols - 1
                    Dim o = cells(r, c).Owner
                    If o.RowSpan > 1 Then sb.Append(If(r = o.Row, "\clvmgf", "\clvmrg"))
                    If o.ColSpan > 1 Then sb.Append(If(c = o.Col, "\clmgf", "\clmrg"))
                    Select Case o.AlignmentVertical
                        Case AlignVertical.Middle : sb.Append("\clvertalc")
                        Case AlignVertical.Bottom : sb.Append("\clvertalb")
                        Case Else : sb.Append("\clvertalt")
                    End Select
                    ' A picture's margins are measured from the cell's edge.
                    If o.HasImage() Then sb.Append("\clpadl0\clpadfl3\clpadr0\clpadfr3\clpadt0\clpadft3")
                    For Each d In New Direction() {Direction.Top, Direction.Left, Direction.Bottom, Direction.Right}
                        sb.Append(BorderRtf(r, c, d))
                    Next
                    x += widthsTw(c)
                    sb.Append("\cellx" & x).AppendLine()
                Next
                For c As Integer = 0 To cols - 1
                    Dim o = cells(r, c).Owner
                    Dim fmt = RtfCharFormat.ToRtf(o.DefaultCharFormat, Nothing)
                    sb.Append("\pard\intbl\plain")
                    ' Only the block's top-left cell holds content; the others are merged into it.
                    If o Is cells(r, c) AndAlso o.Blocks.Count > 0 Then
                        For k As Integer = 0 To o.Blocks.Count - 1
                            If k > 0 Then sb.Append("\par\pard\intbl\plain")
                            If TypeOf o.Blocks(k) Is RtfParagraph Then
                                sb.Append(DirectCast(o.Blocks(k), RtfParagraph).ToRtf(o.Alignment, o.DefaultCharFormat))
                            Else
                                sb.Append(RtfParagraph.AlignToRtf(o.Alignment) & fmt & DirectCast(o.Blocks(k), RtfImage).ToRtf())
                            End If
                        Next
                    Else
                        sb.Append(RtfParagraph.AlignToRtf(o.Alignment) & fmt & " ")
                    End If
                    sb.Append("\cell").AppendLine()
                Next
                sb.Append("\row").AppendLine()
            Next
        End Sub
    End Class

End Namespace
