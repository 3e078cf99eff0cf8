' Turns plan dates and drawing primitives into netDxf entities for the partial DxfFileReadWrite
' class. MeasureDatePosition maps a date to an offset from _ganttStartDate in units of the current
' _resolution2, and from day level down it counts only the days in VisibleDays and the hours in
' VisibleHours. The text and line helpers take coordinates already in drawing units and add one or
' more entities to the shared _document on the given layer. Their alignment math treats Top as the
' larger y value. The text helpers measure strings on Canvas and convert the result with _scale
' and the text ratios, so measured sizes match the other drawing coordinates.
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports ExcelPlanModule

Partial Public Class DxfFileReadWrite

    Private _dpiY As Single
    Private _dpiX As Single

    ''' <summary>
    ''' Returns the distance of a date from _ganttStartDate, counted in columns of _resolution2. The
    ''' date is clamped first, and any negative result is forced to 0. A resolution not listed
    ''' returns 0. The coarse cases use calendar fields only. Weeks uses exact elapsed time. Days
    ''' and every finer case skip weekdays missing from VisibleDays, and from Hours down they also
    ''' skip hours missing from VisibleHours.
    ''' </summary>
    Private Function MeasureDatePosition(ByVal Pr_Date As Date) As Single
        ' Clamping keeps positions inside the drawn range: dates after _endDate land on the end
        ' position, and earlier dates land on 0.
        If Pr_Date > _endDate Then Pr_Date = _endDate
        If Pr_Date < _ganttStartDate Then Pr_Date = _ganttStartDate

        Dim Result As Single            ' 0 = first day visible
        Result = 0
        Select Case _resolution2
            Case TimeResolution.years1000
                ' Only year numbers count here, so month and day are ignored. For example, start
                ' year 1500 and date year 2250 give 0.75.
                Result = (Pr_Date.Year - _ganttStartDate.Year) / 1000
                If Result < 0 Then Result = 0
            Case TimeResolution.years100
                Result = (Pr_Date.Year - _ganttStartDate.Year) / 100
                If Result < 0 Then Result = 0
            Case TimeResolution.years10
                ' Example: March 2000 to September 2013 gives 13/10 + 6/120 = 1.35.
                Result = (Pr_Date.Year - _ganttStartDate.Year) / 10 + (Pr_Date.Month - _ganttStartDate.Month) / (12 * 10)
                If Result < 0 Then Result = 0
            Case TimeResolution.Years
                ' Years, quarters and Months ignore the time of day. Months treats every month
                ' as 30 days. Example: 10 Jan to 25 Mar gives 2 + 15/30 = 2.5.
                Result = Pr_Date.Year - _ganttStartDate.Year + (Pr_Date.Month - _ganttStartDate.Month) / 12
                If Result < 0 Then Result = 0
            Case TimeResolution.quarters
                ' Example: February 2020 to November 2021 gives 1*4 + 9/3 = 7.
                Result = (Pr_Date.Year - _ganttStartDate.Year) * 4 + (Pr_Date.Month - _ganttStartDate.Month) / 3
                If Result < 0 Then Result = 0
            Case TimeResolution.Months
                ' The day part can be negative, and the month term offsets it: 25 Jan to 10 Mar
                ' gives 2 - 15/30 = 1.5.
                Result = (Pr_Date.Year - _ganttStartDate.Year) * 12 + (Pr_Date.Month - _ganttStartDate.Month) + (Pr_Date.Day - _ganttStartDate.Day) / 30
                If Result < 0 Then Result = 0
            Case TimeResolution.Weeks
                Dim Ts As TimeSpan
                ' Uses exact elapsed time including the time of day, and ignores VisibleDays, so
                ' hidden weekdays still take space at this resolution.
                Ts = Pr_Date.Subtract(_ganttStartDate)
                Result = Ts.TotalDays / 7
                If Result < 0 Then Result = 0
            Case TimeResolution.Days
                Dim Days As Integer
                Days = 0
                Dim Ts = Pr_Date.Subtract(_ganttStartDate)
                ' Counts each whole elapsed day whose weekday is visible. Whole days are measured
                ' from the start's time of day. Less than one day gives MinDays = -1, so the loop
                ' is skipped.
                Dim MinDays As Integer = CInt(Int(Ts.TotalDays) - 1)
                For Days = 0 To MinDays
                    If _planDrawer.DateScaler.VisibleDays.Contains(_ganttStartDate.AddDays(Days).DayOfWeek) = True Then Result += 1
                Next
                ' The hour fraction is added only if the target day itself is visible. Example
                ' with Sunday hidden: Fri 00:00 to Mon 12:00 counts Fri and Sat (2) and then adds
                ' 12/24, giving 2.5.
                If _planDrawer.DateScaler.VisibleDays.Contains(Pr_Date.DayOfWeek) = True Then Result += Pr_Date.Hour / 24
                If Result < 0 Then Result = 0
            Case TimeResolution.hours6
                ' Splits the span into three parts: the partial start day, the full days between,
                ' and the partial target day. Each visible full day is worth 4 six-hour units. On
                ' the same calendar day only the hour difference counts, and a hidden start day
                ' contributes nothing.
                If _planDrawer.DateScaler.VisibleDays.Contains(_ganttStartDate.DayOfWeek) = True Then
                    If _ganttStartDate.Year = Pr_Date.Year And _ganttStartDate.Month = Pr_Date.Month And _ganttStartDate.Day = Pr_Date.Day Then
                        Result += (Pr_Date.Hour - _ganttStartDate.Hour) / 6
                        Exit Select
                    Else
                        Result += (24 - _ganttStartDate.Hour) / 6
                    End If
                End If
                ' Offsets 1 to (calendar days apart - 1) stand for the full days between the two
                ' partial days. Only visible weekdays add to the position.
                For Days = 1 To CInt(Int(Pr_Date.Date.Subtract(_ganttStartDate.Date).TotalDays) - 1)
                    If _planDrawer.DateScaler.VisibleDays.Contains(_ganttStartDate.AddDays(Days).DayOfWeek) = True Then
                        Result += 4
                    End If
                Next
                ' Minutes are ignored at this resolution. Example with all days visible: Mon 18:00
                ' to Wed 09:00 gives (24-18)/6 + 4 + 9/6 = 6.5.
                If _planDrawer.DateScaler.VisibleDays.Contains(Pr_Date.DayOfWeek) = True Then Result += Pr_Date.Hour / 6
                If Result < 0 Then Result = 0
            Case TimeResolution.hours3
                Dim Days As Integer

                ' Same structure as hours6, with 8 three-hour units per visible full day. Example:
                ' Mon 21:00 to Tue 06:00 gives 1 + 0 + 2 = 3.
                If _planDrawer.DateScaler.VisibleDays.Contains(_ganttStartDate.DayOfWeek) = True Then
                    If _ganttStartDate.Year = Pr_Date.Year And _ganttStartDate.Month = Pr_Date.Month And _ganttStartDate.Day = Pr_Date.Day Then
                        Result += (Pr_Date.Hour - _ganttStartDate.Hour) / 3
                        Exit Select
                    Else
                        Result += (24 - _ganttStartDate.Hour) / 3
                    End If
                End If
                For Days = 1 To CInt(Int(Pr_Date.Date.Subtract(_ganttStartDate.Date).TotalDays) - 1)
                    If _planDrawer.DateScaler.VisibleDays.Contains(_ganttStartDate.AddDays(Days).DayOfWeek) = True Then
                        Result += 8
                    End If
                Next
                If _planDrawer.DateScaler.VisibleDays.Contains(Pr_Date.DayOfWeek) = True Then Result += Pr_Date.Hour / 3
                If Result < 0 Then Result = 0
            Case TimeResolution.Hours
                ' Counts individual visible hours instead of assuming 24 per day, so a visible
                ' full day between the ends adds VisibleHours.Count.
                If _planDrawer.DateScaler.VisibleDays.Contains(_ganttStartDate.DayOfWeek) = True Then
                    If _ganttStartDate.Year = Pr_Date.Year And _ganttStartDate.Month = Pr_Date.Month And _ganttStartDate.Day = Pr_Date.Day Then
                        ' On the same day, each visible hour from the start hour up to the one
                        ' before the target hour counts 1. The start minutes are then taken off
                        ' and the target minutes added. Example with hours 8–16 visible: 08:30 to
                        ' 10:15 gives 2 - 0.5 + 0.25 = 1.75.
                        For Hours = _ganttStartDate.Hour To Pr_Date.Hour - 1
                            If _planDrawer.DateScaler.VisibleHours.Contains(Hours) Then Result += 1
                        Next
                        If _planDrawer.DateScaler.VisibleHours.Contains(_ganttStartDate.Hour) Then Result -= _ganttStartDate.Minute / 60
                        If _planDrawer.DateScaler.VisibleHours.Contains(Pr_Date.Hour) Then Result += Pr_Date.Minute / 60
                        Exit Select
                    Else
                        ' On a later day, the rest of the start day counts in whole visible hours
                        ' through 23. The start minutes are not subtracted in this branch.
                        For Hours = _ganttStartDate.Hour To 23
                            If _planDrawer.DateScaler.VisibleHours.Contains(Hours) Then Result += 1
                        Next
                    End If
                End If
                For Days = 1 To CInt(Int(Pr_Date.Date.Subtract(_ganttStartDate.Date).TotalDays) - 1)
                    If _planDrawer.DateScaler.VisibleDays.Contains(_ganttStartDate.AddDays(Days).DayOfWeek) = True Then
                        Result += _planDrawer.DateScaler.VisibleHours.Count
                    End If
                Next
                ' Example with hours 8–16 visible: Mon 07:00 to Tue 10:30 gives 9 on Monday, then
                ' 8 and 9 on Tuesday (2), then 30/60, for a total of 11.5.
                If _planDrawer.DateScaler.VisibleDays.Contains(Pr_Date.DayOfWeek) = True Then
                    For Hours As Integer = 0 To Pr_Date.Hour - 1
                        If _planDrawer.DateScaler.VisibleHours.Contains(Hours) Then Result += 1
                    Next
                    If _planDrawer.DateScaler.VisibleHours.Contains(Pr_Date.Hour) Then Result += Pr_Date.Minute / 60
                End If
                If Result < 0 Then Result = 0
            Case TimeResolution.minutes10
                ' Same structure as Hours, in ten-minute units. A visible hour is worth 6, and the
                ' start hour contributes only its remaining minutes.
                If _planDrawer.DateScaler.VisibleDays.Contains(_ganttStartDate.DayOfWeek) = True Then
                    If _ganttStartDate.Year = Pr_Date.Year And _ganttStartDate.Month = Pr_Date.Month And _ganttStartDate.Day = Pr_Date.Day Then
                        ' This test adds a same-hour check to the same-day test. When the hour
                        ' matches, only the minute difference divided by 10 counts.
                        If _ganttStartDate.Year = Pr_Date.Year And _ganttStartDate.Month = Pr_Date.Month And _ganttStartDate.Day = Pr_Date.Day And _ganttStartDate.Hour = Pr_Date.Hour Then
                            If _planDrawer.DateScaler.VisibleHours.Contains(_ganttStartDate.Hour) Then Result += (Pr_Date.Minute - _ganttStartDate.Minute) / 10
                        Else
                            ' Example with all hours visible: 08:40 to 10:25 on one day gives
                            ' 20/10 + 6 + 25/10 = 10.5.
                            If _planDrawer.DateScaler.VisibleHours.Contains(_ganttStartDate.Hour) Then Result += (60 - _ganttStartDate.Minute) / 10
                            For Hours As Integer = _ganttStartDate.Hour + 1 To Pr_Date.Hour - 1
                                If _planDrawer.DateScaler.VisibleHours.Contains(Hours) Then Result += 6
                            Next
                            If _planDrawer.DateScaler.VisibleHours.Contains(Pr_Date.Hour) Then Result += Pr_Date.Minute / 10
                        End If
                        Exit Select
                    Else
                        If _planDrawer.DateScaler.VisibleHours.Contains(_ganttStartDate.Hour) Then Result += (60 - _ganttStartDate.Minute) / 10
                        For Hours As Integer = _ganttStartDate.Hour + 1 To 23
                            If _planDrawer.DateScaler.VisibleHours.Contains(Hours) Then Result += 6
                        Next
                    End If
                End If
                ' Each visible full day between the ends adds VisibleHours.Count × 6. For example,
                ' 9 visible hours give 54.
                For Days = 1 To CInt(Int(Pr_Date.Date.Subtract(_ganttStartDate.Date).TotalDays) - 1)
                    If _planDrawer.DateScaler.VisibleDays.Contains(_ganttStartDate.AddDays(Days).DayOfWeek) = True Then
                        Result += _planDrawer.DateScaler.VisibleHours.Count * 6
                    End If
                Next
                If _planDrawer.DateScaler.VisibleDays.Contains(Pr_Date.DayOfWeek) = True Then
                    For Hours = 0 To Pr_Date.Hour - 1
                        If _planDrawer.DateScaler.VisibleHours.Contains(Hours) Then Result += 6
                    Next
                    If _planDrawer.DateScaler.VisibleHours.Contains(Pr_Date.Hour) Then Result += Pr_Date.Minute / 10
                End If
                If Result < 0 Then Result = 0
            Case TimeResolution.Minutes
                ' Same structure again, with one unit per minute and 60 per visible hour. Example:
                ' 08:40 to 10:25 on one day gives 20 + 60 + 25 = 105.
                If _planDrawer.DateScaler.VisibleDays.Contains(_ganttStartDate.DayOfWeek) = True Then
                    If _ganttStartDate.Year = Pr_Date.Year And _ganttStartDate.Month = Pr_Date.Month And _ganttStartDate.Day = Pr_Date.Day Then
                        If _ganttStartDate.Year = Pr_Date.Year And _ganttStartDate.Month = Pr_Date.Month And _ganttStartDate.Day = Pr_Date.Day And _ganttStartDate.Hour = Pr_Date.Hour Then
                            If _planDrawer.DateScaler.VisibleHours.Contains(_ganttStartDate.Hour) Then Result += (Pr_Date.Minute - _ganttStartDate.Minute)
                        Else
                            If _planDrawer.DateScaler.VisibleHours.Contains(_ganttStartDate.Hour) Then Result += (60 - _ganttStartDate.Minute)
                            For Hours As Integer = _ganttStartDate.Hour + 1 To Pr_Date.Hour - 1
                                If _planDrawer.DateScaler.VisibleHours.Contains(Hours) Then Result += 60
                            Next
                            If _planDrawer.DateScaler.VisibleHours.Contains(Pr_Date.Hour) Then Result += Pr_Date.Minute
                        End If
                        Exit Select
                    Else
                        If _planDrawer.DateScaler.VisibleHours.Contains(_ganttStartDate.Hour) Then Result += (60 - _ganttStartDate.Minute)
                        For Hours As Integer = _ganttStartDate.Hour + 1 To 23
                            If _planDrawer.DateScaler.VisibleHours.Contains(Hours) Then Result += 60
                        Next
                    End If
                End If
                ' Each visible full day between the ends adds VisibleHours.Count × 60. For
                ' example, 9 visible hours give 540.
                For Days = 1 To CInt(Int(Pr_Date.Date.Subtract(_ganttStartDate.Date).TotalDays) - 1)
                    If _planDrawer.DateScaler.VisibleDays.Contains(_ganttStartDate.AddDays(Days).DayOfWeek) = True Then
                        Result += _planDrawer.DateScaler.VisibleHours.Count * 60
                    End If
                Next
                If _planDrawer.DateScaler.VisibleDays.Contains(Pr_Date.DayOfWeek) = True Then
                    For Hours = 0 To Pr_Date.Hour - 1
                        If _planDrawer.DateScaler.VisibleHours.Contains(Hours) Then Result += 60
                    Next
                    If _planDrawer.DateScaler.VisibleHours.Contains(Pr_Date.Hour) Then Result += Pr_Date.Minute
                End If
                If Result < 0 Then Result = 0
        End Select
        Return Result
    End Function

    ''' <summary>
    ''' Places a single line of text inside the box. The measured size serves both to compute the
    ''' alignment offset and as the text height. The entity uses BottomLeft alignment, so (NLeft,
    ''' NTop) is the text's lower-left corner.
    ''' </summary>
    Private Sub DrawAlignedText(ByVal Left As Single, Top As Single, Right As Single, Bottom As Single, Hr As StringAlignment, Vr As StringAlignment, S As String, F As Drawing.Font, FC As Drawing.Color, CurrentLayer As netDxf.Tables.Layer)
        Dim FSize As SizeF
        FSize = Canvas.MeasureString(S, F)
        ' Canvas sizes are multiplied by the text ratios and _scale to get drawing units. The
        ' measured line height becomes the text height.
        FSize = New SizeF(FSize.Width * _textWidthRatio * _scale, FSize.Height * _textHeightRatio * _scale)
        Dim Style As netDxf.Tables.TextStyle
        ' A new style is built on each call. It is named by resource string 34040 and uses the
        ' font's name.
        Style = New netDxf.Tables.TextStyle(ResourceStrings3.StringTable.Get(34040), F.Name.ToString)

        Dim NLeft, NTop As Single

        Select Case Hr
            Case StringAlignment.Near
                NLeft = Left
            Case StringAlignment.Center
                ' Example: Left 0, Right 100 and a text width of 40 give NLeft = 30.
                NLeft = Left + (Right - Left - FSize.Width) / 2
            Case StringAlignment.Far
                NLeft = Left + (Right - Left - FSize.Width)
        End Select

        Select Case Vr
            Case StringAlignment.Near
                ' Near puts the top of the text at Top, because the insertion point is the bottom
                ' edge, and Far sits the text on Bottom. Example for Center: Top 50, Bottom 10 and
                ' height 8 give 10 + (40 - 8)/2 = 26.
                NTop = Top - FSize.Height
            Case StringAlignment.Center
                NTop = Bottom + (Top - Bottom - FSize.Height) / 2
            Case StringAlignment.Far
                NTop = Bottom
        End Select

        ' Text wider than the box would start left of it under Center or Far. This keeps the left
        ' edge inside the box, and the text then overflows on the right. The vertical position is
        ' not clamped.
        If NLeft < Left Then NLeft = Left

        ' Any failure while creating or adding the entity is swallowed, so the text is simply
        ' absent from the output.
        Try
            Dim Text = New Global.netDxf.Entities.Text(S, New Global.netDxf.Vector3(CDbl(NLeft), CDbl(NTop), 0), FSize.Height, Style) With {.Alignment = netDxf.Entities.TextAlignment.BottomLeft, .Layer = CurrentLayer, .Color = New netDxf.AciColor(FC)}
            _document.AddEntity(Text)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes S one letter per cell in vertical columns, filling each column from top to bottom
    ''' before moving right. Cells are square, with a side of 1.4 times the measured line height,
    ''' and letters are drawn at that measured height. The font shrinks until the columns fit the
    ''' box width.
    ''' </summary>
    Private Sub DrawWrappedText(ByVal Left As Single, Top As Single, Right As Single, Bottom As Single, Hr As StringAlignment, Vr As StringAlignment, S As String, F As Drawing.Font, FC As Drawing.Color, CurrentLayer As netDxf.Tables.Layer)
        Dim NLeft, NTop As Single

        Dim LetterColumnNumber As Integer = 1
        Dim LetterRowNumber As Integer

        Dim LetterHeightSpace As Single = 1.4
        Dim LetterWidthSpace As Single = 1.4
        Dim LetterNewHeight As Single

        ' Adjust row height and letter height
        Dim LetterTableSize As SizeF
        Do
            LetterTableSize = Canvas.MeasureString(S, F) ' letter table size
            LetterTableSize = New SizeF(LetterTableSize.Width * _scale * _textWidthRatio, LetterTableSize.Height * _scale * _textHeightRatio)

            ' All letters stack in one column only when that column fits strictly inside the box
            ' height.
            If (Top - Bottom) > LetterTableSize.Height * LetterHeightSpace * S.Length Then
                LetterColumnNumber = 1
                LetterRowNumber = S.Length
            Else
                ' Int(x - 0.01) + 1 rounds up. Example: height 10, 20 letters and box height 100
                ' need 280/100 = 2.8, which gives 3 columns. Rows are then Int(6.657) + 1 = 7.
                LetterColumnNumber = CInt(Int(LetterTableSize.Height * LetterHeightSpace * S.Length / (Top - Bottom) - 0.01) + 1)
                LetterRowNumber = CInt(Int(S.Length / LetterColumnNumber - 0.01) + 1)
            End If
            ' The block width is columns × height × 1.4. For example, 3 × 10 × 1.4 = 42 must not
            ' exceed Right - Left.
            If LetterColumnNumber * LetterTableSize.Height * LetterWidthSpace <= Right - Left Then
                Exit Do
            Else
                ' Once the font is 6 points or smaller it stops shrinking, and the block may then
                ' overflow the box width.
                If F.Size <= 6 Then Exit Do
                ' Scales the font by the ratio of box width to needed width. For example, a
                ' 12-point font needing 84 in a width of 42 becomes 6 points. The loop then
                ' measures again, because the column count can change.
                LetterNewHeight = F.Size / (LetterColumnNumber * LetterTableSize.Height * LetterWidthSpace / (Right - Left))
                F = New Font(F.FontFamily, LetterNewHeight, F.Style)
            End If
        Loop

        ' The style is built after shrinking, so it carries the final font.
        Dim Style As netDxf.Tables.TextStyle = New netDxf.Tables.TextStyle(ResourceStrings3.StringTable.Get(34040), F.Name.ToString)

        Select Case Hr
            Case StringAlignment.Near
                NLeft = Left
            Case StringAlignment.Center
                ' Horizontal alignment uses the whole block width, the column count times the cell
                ' side, rather than a measured text width.
                NLeft = Left + (Right - Left - LetterColumnNumber * LetterTableSize.Height * LetterWidthSpace) / 2
            Case StringAlignment.Far
                NLeft = Left + (Right - Left - LetterColumnNumber * LetterTableSize.Height * LetterWidthSpace)
        End Select

        ' NTop is the top edge of the letter block; row n's letter sits on the bottom of its cell,
        ' n cells below it.
        Select Case Vr
            Case StringAlignment.Near
                NTop = Top
            Case StringAlignment.Center
                NTop = Top - (Top - Bottom - LetterRowNumber * LetterTableSize.Height * LetterHeightSpace) / 2
            Case StringAlignment.Far
                NTop = Bottom + LetterRowNumber * LetterTableSize.Height * LetterHeightSpace
        End Select

        ' Letter index is (column - 1) × rows + row. Leaving the inner loop past the end of S
        ' makes the last column short. For example, 20 letters in 3 columns of 7 put letters 15–20
        ' in the third column.
        For LetterColumn As Integer = 1 To LetterColumnNumber
            For LetterRow As Integer = 1 To LetterRowNumber
                If (LetterColumn - 1) * LetterRowNumber + LetterRow > S.Length Then Exit For

                Dim TextLetter As String = S.Substring((LetterColumn - 1) * LetterRowNumber + LetterRow - 1, 1)
                ' Each column shifts right by one cell. Each row drops one cell from NTop, so the
                ' first letter's baseline sits one cell below the block top.
                Dim Text = New Global.netDxf.Entities.Text(TextLetter, New Global.netDxf.Vector3(CDbl(NLeft + (LetterColumn - 1) * LetterTableSize.Height * LetterWidthSpace), CDbl(NTop - LetterRow * LetterTableSize.Height * LetterHeightSpace), 0), LetterTableSize.Height, Style) With {.Alignment = netDxf.Entities.TextAlignment.BottomLeft, .Layer = CurrentLayer, .Color = New netDxf.AciColor(FC)}
                _document.AddEntity(Text)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Draws a segment from (Left, Top) to (Right, Bottom); the arguments are endpoints, not a box.
    ''' Color and lineweight come from the layer, and the line type comes from LType.
    ''' </summary>
    Private Sub DrawLine(ByVal Left As Single, Top As Single, Right As Single, Bottom As Single, LType As Drawing2D.DashStyle, CurrentLayer As netDxf.Tables.Layer)
        Dim Line = New Global.netDxf.Entities.Line(New Global.netDxf.Vector3(CDbl(Left), CDbl(Top), 0), New Global.netDxf.Vector3(CDbl(Right), CDbl(Bottom), 0))
        Line.Color = CurrentLayer.Color
        Line.Lineweight = CurrentLayer.Lineweight
        ' Dash, Dot and DashDotDot map to Dashed, Dot and DashDot at line type scale 2. Solid and
        ' every other style, including DashDot, map to Continuous.
        Select Case LType
            Case DashStyle.Solid
                Line.LineType = netDxf.Tables.LineType.Continuous
            Case DashStyle.Dash
                Line.LineType = netDxf.Tables.LineType.Dashed
                Line.LineTypeScale = 2
            Case DashStyle.Dot
                Line.LineType = netDxf.Tables.LineType.Dot
                Line.LineTypeScale = 2
            Case DashStyle.DashDotDot
                Line.LineType = netDxf.Tables.LineType.DashDot
                Line.LineTypeScale = 2
            Case Else
                Line.LineType = netDxf.Tables.LineType.Continuous
        End Select
        Line.Layer = CurrentLayer
        _document.AddEntity(Line)
    End Sub

    ''' <summary>
    ''' Same as DrawLine except that the color comes from PColor, converted to an indexed DXF color.
    ''' The lineweight still comes from the layer.
    ''' </summary>
    Private Sub DrawColoredLine(ByVal Left As Single, Top As Single, Right As Single, Bottom As Single, PColor As Drawing.Color, LType As Drawing2D.DashStyle, CurrentLayer As netDxf.Tables.Layer)
        Dim Line = New Global.netDxf.Entities.Line(New Global.netDxf.Vector3(CDbl(Left), CDbl(Top), 0), New Global.netDxf.Vector3(CDbl(Right), CDbl(Bottom), 0))
        Line.Color = New netDxf.AciColor(PColor)
        Line.Lineweight = CurrentLayer.Lineweight
        Select Case LType
            Case DashStyle.Solid
                Line.LineType = netDxf.Tables.LineType.Continuous
            Case DashStyle.Dash
                Line.LineType = netDxf.Tables.LineType.Dashed
                Line.LineTypeScale = 2
            Case DashStyle.Dot
                Line.LineType = netDxf.Tables.LineType.Dot
                Line.LineTypeScale = 2
            Case DashStyle.DashDotDot
                Line.LineType = netDxf.Tables.LineType.DashDot
                Line.LineTypeScale = 2
            Case Else
                Line.LineType = netDxf.Tables.LineType.Continuous
        End Select
        Line.Layer = CurrentLayer
        _document.AddEntity(Line)
    End Sub

    ''' <summary>
    ''' Sets both color and lineweight explicitly, with the weight taken from
    ''' GetLineWeightFromIndex(LWeight). Only the layer assignment comes from CurrentLayer, and the
    ''' dash mapping matches DrawLine.
    ''' </summary>
    Private Sub DrawWeightedLine(ByVal Left As Single, Top As Single, Right As Single, Bottom As Single, FColor As Drawing.Color, LWeight As Integer, LType As Drawing2D.DashStyle, CurrentLayer As netDxf.Tables.Layer)
        Dim Line As New Global.netDxf.Entities.Line(New Global.netDxf.Vector3(CDbl(Left), CDbl(Top), 0), New Global.netDxf.Vector3(CDbl(Right), CDbl(Bottom), 0)) With {.Color = New netDxf.AciColor(FColor), .Lineweight = New netDxf.Lineweight(GetLineWeightFromIndex(LWeight))}
        Select Case LType
            Case DashStyle.Solid
                Line.LineType = netDxf.Tables.LineType.Continuous
            Case DashStyle.Dash
                Line.LineType = netDxf.Tables.LineType.Dashed
                Line.LineTypeScale = 2
            Case DashStyle.Dot
                Line.LineType = netDxf.Tables.LineType.Dot
                Line.LineTypeScale = 2
            Case DashStyle.DashDotDot
                Line.LineType = netDxf.Tables.LineType.DashDot
                Line.LineTypeScale = 2
            Case Else
                Line.LineType = netDxf.Tables.LineType.Continuous
        End Select
        Line.Layer = CurrentLayer
        _document.AddEntity(Line)
    End Sub

End Class
