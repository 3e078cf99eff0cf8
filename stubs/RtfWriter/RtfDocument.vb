' Stand-in for XUtilityLib.RtfWriter: builds a document in memory and writes it as a real RTF file.
' Lengths given by the caller (margins, column widths, row heights, border widths, image margins)
' are in points; an image's pixels are taken as points.
Imports System.IO
Imports System.Text

Namespace XUtilityLib.RtfWriter

    Public Enum PaperSize
        A4
        A3
        Letter
    End Enum

    Public Enum PaperOrientation
        Portrait
        Landscape
    End Enum

    Public Enum Lcid
        SimplifiedChinese = 2052
    End Enum

    Public Enum Direction
        Top
        Right
        Bottom
        Left
    End Enum

    Public Enum Align
        None
        Left
        Right
        Center
    End Enum

    Public Enum AlignVertical
        Top
        Middle
        Bottom
    End Enum

    Public Enum FontStyleFlag
        Bold
        Italic
        Underline
        Strike
    End Enum

    Public Enum BorderStyle
        None
        [Single]
        Dotted
    End Enum

    ''' <summary>An RGB colour to be put in the document's colour table.</summary>
    Public Class Color
        Public ReadOnly Red As Integer
        Public ReadOnly Green As Integer
        Public ReadOnly Blue As Integer

        Public Sub New(ByVal red As Integer, ByVal green As Integer, ByVal blue As Integer)
            Me.Red = red
            Me.Green = green
            Me.Blue = blue
        End Sub
    End Class

    ''' <summary>An entry of the font table (its index is the \f number).</summary>
    Public Class FontDescriptor
        Friend ReadOnly Index As Integer
        Friend Sub New(ByVal index As Integer)
            Me.Index = index
        End Sub
    End Class

    ''' <summary>An entry of the colour table (its index is the \cf number).</summary>
    Public Class ColorDescriptor
        Friend ReadOnly Index As Integer
        Friend Sub New(ByVal index As Integer)
            Me.Index = index
        End Sub
    End Class

    Public Class FontStyle
        Friend ReadOnly Flags As New List(Of FontStyleFlag)

        Public Sub addStyle(ByVal flag As FontStyleFlag)
            If Not Flags.Contains(flag) Then Flags.Add(flag)
        End Sub
    End Class

    ''' <summary>Character format; what is left unset comes from the enclosing cell or the document.</summary>
    Public Class RtfCharFormat
        Private fontSize1 As Single = -1
        Public Property Font As FontDescriptor
        Public Property FgColor As ColorDescriptor
        Public ReadOnly Property FontStyle As New FontStyle

        Public Property FontSize As Single
            Get
                Return fontSize1
            End Get
            Set(ByVal value As Single)
                fontSize1 = value
            End Set
        End Property

        ''' <summary>Writes the control words of the first format, then what the second leaves unset.</summary>
        Friend Shared Function ToRtf(ByVal inner As RtfCharFormat, ByVal outer As RtfCharFormat) As String
            Dim sb As New StringBuilder()
            Dim font As FontDescriptor = Nothing
            Dim size As Single = -1
            Dim color As ColorDescriptor = Nothing
            Dim flags As New List(Of FontStyleFlag)
            For Each f As RtfCharFormat In New RtfCharFormat() {inner, outer}
                If f Is Nothing Then Continue For
                If font Is Nothing Then font = f.Font
                If size < 0 Then size = f.FontSize
                If color Is Nothing Then color = f.FgColor
                For Each fl In f.FontStyle.Flags
                    If Not flags.Contains(fl) Then flags.Add(fl)
                Next
            Next
            If font IsNot Nothing Then sb.Append("\f" & font.Index & "\af" & font.Index)
            If size > 0 Then sb.Append("\fs" & CInt(Math.Round(size * 2)) & "\afs" & CInt(Math.Round(size * 2)))
            If color IsNot Nothing Then sb.Append("\cf" & color.Index)
            For Each fl In flags
                Select Case fl
                    Case FontStyleFlag.Bold : sb.Append("\b")
                    Case FontStyleFlag.Italic : sb.Append("\i")
                    Case FontStyleFlag.Underline : sb.Append("\ul")
                    Case FontStyleFlag.Strike : sb.Append("\strike")
                End Select
            Next
            Return sb.ToString()
        End Function
    End Class

    Public Class RtfParagraph
        Private text1 As String = ""
        Public Property Alignment As Align = Align.None
        Public ReadOnly Property DefaultCharFormat As New RtfCharFormat

        Public Property Text As String
            Get
                Return text1
            End Get
            Set(ByVal value As String)
                text1 = If(value, "")
            End Set
        End Property

        ''' <summary>Alignment, formats and text, to follow \pard\plain and precede \par or \cell.</summary>
        Friend Function ToRtf(ByVal containerAlign As Align, ByVal containerFormat As RtfCharFormat) As String
            Dim a As Align = If(Alignment <> Align.None, Alignment, containerAlign)
            Return AlignToRtf(a) & RtfCharFormat.ToRtf(DefaultCharFormat, containerFormat) & " " & RtfDocument.Escape(text1)
        End Function

        Friend Shared Function AlignToRtf(ByVal a As Align) As String
            Select Case a
                Case Align.Left : Return "\ql"
                Case Align.Right : Return "\qr"
                Case Align.Center : Return "\qc"
                Case Else : Return ""
            End Select
        End Function
    End Class

    Public Class RtfDocument
        Private ReadOnly paper As PaperSize
        Private ReadOnly orientation As PaperOrientation
        Private ReadOnly lcid1 As Lcid
        Private ReadOnly margins1 As New Dictionary(Of Direction, Single)
        Private ReadOnly fontNames As New List(Of String)
        Private ReadOnly colors As New List(Of Color)
        Private ReadOnly blocks As New List(Of Object)

        ''' <summary>The document's default font, \f0.</summary>
        Private Const DefaultFontName As String = "Times New Roman"

        Public Sub New(ByVal paper As PaperSize, ByVal orientation As PaperOrientation, ByVal lcid As Lcid)
            Me.paper = paper
            Me.orientation = orientation
            Me.lcid1 = lcid
            fontNames.Add(DefaultFontName)
        End Sub

        ''' <summary>Page margin in points. Unset margins are left to the reader's RTF defaults.</summary>
        Public Property Margins(ByVal d As Direction) As Single
            Get
                Dim v As Single
                If margins1.TryGetValue(d, v) Then Return v
                Return DefaultMarginTwips(d) / 20.0!
            End Get
            Set(ByVal value As Single)
                margins1(d) = value
            End Set
        End Property

        Public Function createFont(ByVal fontName As String) As FontDescriptor
            Dim i As Integer = fontNames.IndexOf(fontName)
            If i < 0 Then
                fontNames.Add(fontName)
                i = fontNames.Count - 1
            End If
            Return New FontDescriptor(i)
        End Function

        Public Function createColor(ByVal c As Color) As ColorDescriptor
            For i As Integer = 0 To colors.Count - 1
                If colors(i).Red = c.Red AndAlso colors(i).Green = c.Green AndAlso colors(i).Blue = c.Blue Then
                    Return New ColorDescriptor(i + 1)
                End If
            Next
            colors.Add(c)
            ' Entry 0 of the colour table is the automatic colour.
            Return New ColorDescriptor(colors.Count)
        End Function

        Public Function addParagraph() As RtfParagraph
            Dim p As New RtfParagraph()
            blocks.Add(p)
            Return p
        End Function

        Public Function addTable(ByVal rowCount As Integer, ByVal colCount As Integer) As RtfTable
            Dim t As New RtfTable(rowCount, colCount, Me)
            blocks.Add(t)
            Return t
        End Function

        ''' <summary>Paper width and height in twips, in the document's orientation.</summary>
        Friend Sub PaperTwips(ByRef w As Integer, ByRef h As Integer)
            Select Case paper
                Case PaperSize.A3 : w = 16838 : h = 23811
                Case PaperSize.Letter : w = 12240 : h = 15840
                Case Else : w = 11906 : h = 16838
            End Select
            If orientation = PaperOrientation.Landscape Then
                Dim t As Integer = w : w = h : h = t
            End If
        End Sub

        ''' <summary>The RTF specification's defaults for \margl, \margr, \margt and \margb.</summary>
        Private Shared Function DefaultMarginTwips(ByVal d As Direction) As Integer
            If d = Direction.Left OrElse d = Direction.Right Then Return 1800
            Return 1440
        End Function

        ''' <summary>Width between the left and right margins, in twips.</summary>
        Friend Function TextWidthTwips() As Integer
            Dim w, h As Integer
            PaperTwips(w, h)
            Return w - Twips(Margins(Direction.Left)) - Twips(Margins(Direction.Right))
        End Function

        Friend Shared Function Twips(ByVal points As Single) As Integer
            Return CInt(Math.Round(points * 20.0!))
        End Function

        Public Sub save(ByVal fileName As String)
            File.WriteAllText(fileName, render(), Encoding.ASCII)
        End Sub

        Private Function render() As String
            Dim sb As New StringBuilder()
            Dim lang As Integer = CInt(lcid1)
            sb.Append("{\rtf1\ansi\ansicpg1252\uc1\deff0\deflang" & lang & "\deflangfe" & lang).AppendLine()
            sb.Append("{\fonttbl")
            For i As Integer = 0 To fontNames.Count - 1
                sb.Append("{\f" & i & "\fnil\fcharset0 " & Escape(fontNames(i)) & ";}")
            Next
            sb.Append("}").AppendLine()
            sb.Append("{\colortbl ;")
            For Each c In colors
                sb.Append("\red" & c.Red & "\green" & c.Green & "\blue" & c.Blue & ";")
            Next
            sb.Append("}").AppendLine()
            Dim w, h As Integer
            PaperTwips(w, h)
            sb.Append("\paperw" & w & "\paperh" & h)
            If orientation = PaperOrientation.Landscape Then sb.Append("\landscape")
            For Each kv In margins1
                Select Case kv.Key
                    Case Direction.Left : sb.Append("\margl" & Twips(kv.Value))
                    Case Direction.Right : sb.Append("\margr" & Twips(kv.Value))
                    Case Direction.Top : sb.Append("\margt" & Twips(kv.Value))
                    Case Direction.Bottom : sb.Append("\margb" & Twips(kv.Value))
                End Select
            Next
            sb.Append("\sectd\pgwsxn" & w & "\pghsxn" & h)
            If orientation = PaperOrientation.Landscape Then sb.Append("\lndscpsxn")
            sb.AppendLine()
            For Each b In blocks
                If TypeOf b Is RtfParagraph Then
                    sb.Append("\pard\plain " & DirectCast(b, RtfParagraph).ToRtf(Align.None, Nothing) & "\par").AppendLine()
                Else
                    DirectCast(b, RtfTable).Render(sb)
                    ' A paragraph after each table keeps two tables apart and ends the document well.
                    sb.Append("\pard\plain\par").AppendLine()
                End If
            Next
            sb.Append("}")
            Return sb.ToString()
        End Function

        ''' <summary>Escapes text for RTF: \ { } as control symbols, line breaks and tabs as control
        ''' words, anything outside printable ASCII as \uN? (N a signed 16-bit UTF-16 unit).</summary>
        Friend Shared Function Escape(ByVal s As String) As String
            Dim sb As New StringBuilder()
            Dim i As Integer = 0
            While i < s.Length
                Dim ch As Char = s(i)
                Select Case ch
                    Case "\"c, "{"c, "}"c
                        sb.Append("\"c).Append(ch)
                    Case ControlChars.Cr
                        sb.Append("\line ")
                        If i + 1 < s.Length AndAlso s(i + 1) = ControlChars.Lf Then i += 1
                    Case ControlChars.Lf
                        sb.Append("\line ")
                    Case ControlChars.Tab
                        sb.Append("\tab ")
                    Case Else
                        Dim code As Integer = Convert.ToInt32(ch)
                        If code >= 32 AndAlso code < 127 Then
                            sb.Append(ch)
                        ElseIf code >= 127 Then
                            ' RTF takes the UTF-16 unit as a signed 16-bit number.
                            If code > 32767 Then code -= 65536
                            sb.Append("\u" & code & "?")
                        End If
                End Select
                i += 1
            End While
            Return sb.ToString()
        End Function
    End Class

End Namespace
