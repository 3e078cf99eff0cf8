' Stand-in for Microsoft.Office.Interop.Excel: the in-memory cell store behind worksheets (values, formats, A1 addresses, Excel's sizes).
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Namespace Microsoft.Office.Interop.Excel

    ''' <summary>One cell's value and formats. Nothing in a format field means Excel's default.</summary>
    Friend Class Cell
        Public Value As Object
        Public InteriorColor As Object
        Public FontName As String
        Public FontSize As Object
        Public Bold As Boolean
        Public Italic As Boolean
        Public Strikethrough As Boolean
        Public Underline As Integer = XlUnderlineStyle.xlUnderlineStyleNone
        Public FontColor As Integer
        Public HAlign As Integer = XlHAlign.xlHAlignGeneral
        Public VAlign As Integer = XlVAlign.xlVAlignBottom
        Public WrapText As Boolean
        Public NumberFormat As String = "General"
        Public Borders As Dictionary(Of Integer, BorderState)
        Public Validation As ValidationState

        Public Function HasFormat() As Boolean
            Return InteriorColor IsNot Nothing OrElse FontName IsNot Nothing OrElse FontSize IsNot Nothing OrElse Bold OrElse Italic OrElse Strikethrough OrElse
                Underline <> XlUnderlineStyle.xlUnderlineStyleNone OrElse FontColor <> 0 OrElse HAlign <> XlHAlign.xlHAlignGeneral OrElse
                VAlign <> XlVAlign.xlVAlignBottom OrElse WrapText OrElse NumberFormat <> "General" OrElse (Borders IsNot Nothing AndAlso Borders.Count > 0) OrElse Validation IsNot Nothing
        End Function

        Public Function CloneFormat() As Cell
            Dim c As Cell = DirectCast(MemberwiseClone(), Cell)
            c.Value = Nothing
            If Borders IsNot Nothing Then
                c.Borders = New Dictionary(Of Integer, BorderState)
                For Each kv In Borders
                    c.Borders(kv.Key) = kv.Value.Clone()
                Next
            End If
            Return c
        End Function

        Public Function Clone() As Cell
            Dim c As Cell = CloneFormat()
            c.Value = Value
            Return c
        End Function
    End Class

    Friend Class BorderState
        Public LineStyle As Object = XlLineStyle.xlLineStyleNone
        Public Weight As Object = XlBorderWeight.xlThin
        Public Color As Object = 0
        Public Function Clone() As BorderState
            Return DirectCast(MemberwiseClone(), BorderState)
        End Function
    End Class

    Friend Class ValidationState
        Public IgnoreBlank As Boolean = True
        Public InCellDropdown As Boolean = True
        Public ShowInput As Boolean = True
        Public ShowError As Boolean = True
    End Class

    ''' <summary>A row's or column's size (points for rows, characters for columns; NaN = default), hidden flag and outline level.</summary>
    Friend Class LineInfo
        Public Size As Double = Double.NaN
        Public Hidden As Boolean
        Public Level As Integer
        Public Function Clone() As LineInfo
            Return DirectCast(MemberwiseClone(), LineInfo)
        End Function
    End Class

    ''' <summary>A1 addresses, Excel's limits and sizes, and the errors Excel raises.</summary>
    Friend Module A1
        Public Const MaxRows As Integer = 1048576
        Public Const MaxCols As Integer = 16384
        ''' <summary>Excel's default row height (Calibri 11) in points.</summary>
        Public Const DefaultRowHeight As Double = 15
        ''' <summary>Excel's default column width (Calibri 11) in characters.</summary>
        Public Const DefaultColumnWidth As Double = 8.43
        ''' <summary>Maximum digit width of Calibri 11 at 96 dpi, in pixels.</summary>
        Private Const DigitPixels As Double = 7

        Public Function Key(row As Integer, col As Integer) As Long
            Return (CLng(row) << 16) Or CLng(col)
        End Function
        Public Function KeyRow(k As Long) As Integer
            Return CInt(k >> 16)
        End Function
        Public Function KeyCol(k As Long) As Integer
            Return CInt(k And &HFFFFL)
        End Function

        ''' <summary>Column width in characters to points, as Excel lays a column out (pixels of digit width plus 5 pixels padding, 0.75 points per pixel).</summary>
        Public Function ColumnWidthToPoints(chars As Double) As Double
            If chars <= 0 Then Return 0
            Dim px As Double
            If chars < 1 Then
                px = Math.Round(chars * (DigitPixels + 5))
            Else
                px = Math.Round(chars * DigitPixels + 5)
            End If
            Return px * 0.75
        End Function

        Public Function ColumnName(col As Integer) As String
            Dim s As String = ""
            Dim n As Integer = col
            While n > 0
                Dim m As Integer = (n - 1) Mod 26
                s = ChrW(65 + m) & s
                n = (n - 1) \ 26
            End While
            Return s
        End Function

        Public Function ColumnNumber(letters As String) As Integer
            Dim n As Integer = 0
            For Each ch As Char In letters.ToUpperInvariant()
                If ch < "A"c OrElse ch > "Z"c Then Return 0
                n = n * 26 + (AscW(ch) - 64)
                If n > MaxCols Then Return 0
            Next
            Return n
        End Function

        Public Function ExcelError(message As String) As COMException
            Return New COMException(message, &H800A03EC)
        End Function

        Private ReadOnly PartRx As New Regex("^\$?([A-Za-z]{0,3})\$?([0-9]{0,7})$")

        ''' <summary>Parses one A1 reference ("A1", "$A$1", "A1:C3", "A:A", "5:5") into 1-based bounds; False when it is not an address.</summary>
        Public Function TryParse(address As String, ByRef r1 As Integer, ByRef c1 As Integer, ByRef r2 As Integer, ByRef c2 As Integer) As Boolean
            ' Only parts joined by a colon are read. A union such as "A1,C3" or a defined name,
            ' both of which Excel's Range accepts, fails the part pattern here and gives False.
            Dim parts() As String = address.Trim().Split(":"c)
            If parts.Length < 1 OrElse parts.Length > 2 Then Return False
            Dim rs(1), cs(1), re(1), ce(1) As Integer
            For i As Integer = 0 To parts.Length - 1
                Dim m As Match = PartRx.Match(parts(i).Trim())
                If Not m.Success Then Return False
                Dim letters As String = m.Groups(1).Value
                Dim digits As String = m.Groups(2).Value
                If letters = "" AndAlso digits = "" Then Return False
                If letters <> "" Then
                    Dim c As Integer = ColumnNumber(letters)
                    If c < 1 Then Return False
                    cs(i) = c : ce(i) = c
                Else
                    cs(i) = 1 : ce(i) = MaxCols
                End If
                If digits <> "" Then
                    Dim r As Integer
                    If Not Integer.TryParse(digits, r) OrElse r < 1 OrElse r > MaxRows Then Return False
                    rs(i) = r : re(i) = r
                Else
                    rs(i) = 1 : re(i) = MaxRows
                End If
                ' A lone "A" or "5" is not a reference; only as part of "A:A" / "5:5".
                If parts.Length = 1 AndAlso (letters = "" OrElse digits = "") Then Return False
            Next
            If parts.Length = 2 Then
                ' "A:C" and "1:3" must have the same kind on both sides.
                Dim firstCol As Boolean = (rs(0) = 1 AndAlso re(0) = MaxRows)
                Dim secondCol As Boolean = (rs(1) = 1 AndAlso re(1) = MaxRows)
                Dim firstRow As Boolean = (cs(0) = 1 AndAlso ce(0) = MaxCols)
                Dim secondRow As Boolean = (cs(1) = 1 AndAlso ce(1) = MaxCols)
                If firstCol <> secondCol OrElse firstRow <> secondRow Then Return False
            End If
            Dim last As Integer = parts.Length - 1
            r1 = Math.Min(rs(0), rs(last)) : r2 = Math.Max(re(0), re(last))
            c1 = Math.Min(cs(0), cs(last)) : c2 = Math.Max(ce(0), ce(last))
            Return True
        End Function

        Public Function Address(r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer, rowAbs As Boolean, colAbs As Boolean) As String
            Dim rp As String = If(rowAbs, "$", "")
            Dim cp As String = If(colAbs, "$", "")
            If c1 = 1 AndAlso c2 = MaxCols Then Return rp & r1 & ":" & rp & r2
            If r1 = 1 AndAlso r2 = MaxRows Then Return cp & ColumnName(c1) & ":" & cp & ColumnName(c2)
            Dim a As String = cp & ColumnName(c1) & rp & r1
            If r1 = r2 AndAlso c1 = c2 Then Return a
            Return a & ":" & cp & ColumnName(c2) & rp & r2
        End Function

        ''' <summary>Whether an argument was left out (Nothing or System.Reflection.Missing).</summary>
        Public Function IsMissing(o As Object) As Boolean
            Return o Is Nothing OrElse TypeOf o Is System.Reflection.Missing
        End Function

        ''' <summary>A value as Excel stores it when it is written through the object model: numbers become Double, and a
        ''' string that reads as a number, date or logical is converted as if typed (a leading apostrophe keeps it text).</summary>
        Public Function Normalize(v As Object) As Object
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return Nothing
            Select Case Type.GetTypeCode(v.GetType())
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32, TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    Return Convert.ToDouble(v, CultureInfo.InvariantCulture)
                Case TypeCode.Boolean, TypeCode.DateTime
                    Return v
                Case TypeCode.Char
                    Return Normalize(v.ToString())
                Case TypeCode.String
                    Dim s As String = DirectCast(v, String)
                    If s = "" Then Return Nothing
                    If s.StartsWith("'") Then Return s.Substring(1)
                    Dim d As Double
                    Dim t As String = s.Trim()
                    If t <> "" AndAlso Double.TryParse(t, NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.CurrentCulture, d) Then Return d
                    If String.Equals(t, "TRUE", StringComparison.OrdinalIgnoreCase) Then Return True
                    If String.Equals(t, "FALSE", StringComparison.OrdinalIgnoreCase) Then Return False
                    If DateRx.IsMatch(t) Then
                        Dim dt As DateTime
                        If DateTime.TryParse(t, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, dt) Then Return dt
                    End If
                    Return s
                Case Else
                    Return v
            End Select
        End Function

        Private ReadOnly DateRx As New Regex("^\d{1,4}[-/.]\d{1,2}([-/.]\d{1,4})?(\s+\d{1,2}:\d{2}(:\d{2})?)?$")

        ''' <summary>True for values Excel treats as numbers (Double, Date).</summary>
        Public Function IsNumber(v As Object) As Boolean
            Return TypeOf v Is Double OrElse TypeOf v Is DateTime OrElse TypeOf v Is Integer OrElse TypeOf v Is Single OrElse TypeOf v Is Long OrElse TypeOf v Is Short OrElse TypeOf v Is Decimal OrElse TypeOf v Is Byte
        End Function

        Public Function ToNumber(v As Object) As Double
            If TypeOf v Is DateTime Then Return DirectCast(v, DateTime).ToOADate()
            Return Convert.ToDouble(v, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>Excel's comparison of two cell values: numbers with numbers, text with text (case-insensitive), logicals with logicals.
        ''' Returns Nothing when the kinds differ.</summary>
        Public Function Compare(a As Object, b As Object) As Integer?
            If IsNumber(a) AndAlso IsNumber(b) Then Return ToNumber(a).CompareTo(ToNumber(b))
            If TypeOf a Is String AndAlso TypeOf b Is String Then Return String.Compare(DirectCast(a, String), DirectCast(b, String), StringComparison.CurrentCultureIgnoreCase)
            If TypeOf a Is Boolean AndAlso TypeOf b Is Boolean Then Return CBool(a).CompareTo(CBool(b))
            Return Nothing
        End Function

        ''' <summary>Excel's wildcards (* ? and ~ escape) as a whole-text, case-insensitive regular expression.</summary>
        Public Function WildcardRegex(pattern As String, whole As Boolean) As Regex
            Dim sb As New System.Text.StringBuilder()
            Dim i As Integer = 0
            While i < pattern.Length
                Dim ch As Char = pattern(i)
                If ch = "~"c AndAlso i + 1 < pattern.Length Then
                    sb.Append(Regex.Escape(pattern(i + 1).ToString()))
                    i += 1
                ElseIf ch = "*"c Then
                    sb.Append(".*")
                ElseIf ch = "?"c Then
                    sb.Append(".")
                Else
                    sb.Append(Regex.Escape(ch.ToString()))
                End If
                i += 1
            End While
            Dim body As String = sb.ToString()
            If whole Then body = "^" & body & "$"
            Return New Regex(body, RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        End Function

        ''' <summary>Exact-match test used by MATCH(...,0), VLOOKUP(...,FALSE) and COUNTIF: text with wildcards, other kinds by value.</summary>
        Public Function ExactMatch(lookup As Object, value As Object) As Boolean
            If TypeOf lookup Is String AndAlso TypeOf value Is String Then
                Return WildcardRegex(DirectCast(lookup, String), True).IsMatch(DirectCast(value, String))
            End If
            Dim c As Integer? = Compare(lookup, value)
            Return c.HasValue AndAlso c.Value = 0
        End Function

        ''' <summary>The text Excel shows for a value under a number format ("General" or a simple custom format).</summary>
        Public Function FormatValue(v As Object, numberFormat As String) As String
            If v Is Nothing Then Return ""
            Dim fmt As String = If(numberFormat, "General")
            If TypeOf v Is Boolean Then Return If(CBool(v), "TRUE", "FALSE")
            If TypeOf v Is String Then Return DirectCast(v, String)
            If TypeOf v Is DateTime Then
                Dim dt As DateTime = DirectCast(v, DateTime)
                If fmt = "General" OrElse fmt = "@" Then
                    Dim ci As CultureInfo = CultureInfo.CurrentCulture
                    If dt.TimeOfDay = TimeSpan.Zero Then Return dt.ToString(ci.DateTimeFormat.ShortDatePattern, ci)
                    Return dt.ToString(ci.DateTimeFormat.ShortDatePattern & " H:mm", ci)
                End If
                Return dt.ToString(DateFormatToNet(fmt), CultureInfo.CurrentCulture)
            End If
            If IsNumber(v) Then
                Dim d As Double = ToNumber(v)
                If fmt = "General" OrElse fmt = "@" Then
                    Dim s As String = d.ToString("G10", CultureInfo.CurrentCulture)
                    Return s
                End If
                If fmt.IndexOfAny("ymdhs".ToCharArray()) >= 0 AndAlso fmt.IndexOf(""""c) < 0 Then
                    Return DateTime.FromOADate(d).ToString(DateFormatToNet(fmt), CultureInfo.CurrentCulture)
                End If
                Try
                    ' Only the first section of the format is used. So "0;(0)" shows -5 as "-5"
                    ' here, where Excel would use the negative section and show "(5)". The zero
                    ' and text sections are dropped the same way.
                    Return d.ToString(fmt.Split(";"c)(0), CultureInfo.CurrentCulture)
                Catch ex As FormatException
                    Return d.ToString("G10", CultureInfo.CurrentCulture)
                End Try
            End If
            Return v.ToString()
        End Function

        ''' <summary>Excel's date codes to .NET's: m is month except next to h or s, h is 24-hour unless AM/PM is given.</summary>
        Private Function DateFormatToNet(fmt As String) As String
            Dim ampm As Boolean = fmt.IndexOf("AM/PM", StringComparison.OrdinalIgnoreCase) >= 0
            Dim f As String = Regex.Replace(fmt, "AM/PM", "tt", RegexOptions.IgnoreCase)
            Dim sb As New System.Text.StringBuilder()
            Dim i As Integer = 0
            Dim lastCode As Char = " "c
            While i < f.Length
                Dim ch As Char = f(i)
                Dim lower As Char = Char.ToLowerInvariant(ch)
                Dim j As Integer = i
                While j < f.Length AndAlso Char.ToLowerInvariant(f(j)) = lower
                    j += 1
                End While
                Dim run As Integer = j - i
                Select Case lower
                    Case "m"c
                        Dim nextCode As Char = " "c
                        For k As Integer = j To f.Length - 1
                            If "ymdhs".IndexOf(Char.ToLowerInvariant(f(k))) >= 0 Then nextCode = Char.ToLowerInvariant(f(k)) : Exit For
                        Next
                        If lastCode = "h"c OrElse nextCode = "s"c Then
                            sb.Append(New String("m"c, Math.Min(run, 2)))
                        Else
                            ' Each run of month codes keeps its length. So "mmmmm", which Excel
                            ' shows as the month's first letter, comes out as the full month name
                            ' here, as with .NET's MMMMM.
                            sb.Append(New String("M"c, run))
                        End If
                        lastCode = "m"c
                    Case "h"c
                        sb.Append(New String(If(ampm, "h"c, "H"c), Math.Min(run, 2)))
                        lastCode = "h"c
                    Case "y"c, "d"c, "s"c
                        sb.Append(New String(lower, run))
                        lastCode = lower
                    Case "\"c
                        If i + 1 < f.Length Then sb.Append("\" & f(i + 1))
                        j = i + 2
                    Case Else
                        For k As Integer = i To j - 1
                            If Char.IsLetter(f(k)) AndAlso f(k) <> "t"c Then sb.Append("\" & f(k)) Else sb.Append(f(k))
                        Next
                End Select
                i = j
            End While
            Return sb.ToString()
        End Function
    End Module

End Namespace
