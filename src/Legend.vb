''' <summary>
''' A dialog for editing a legend's settings, which are held on the ExcelPlanDraw owner passed to
''' the constructor. On load it copies the owner's values into the controls: the LegendRef row-0
''' strings for widths, comma-joined texts and three font groups, the LegendText cell grid, and the
''' print and repeat flags. Clicking OutBT runs LegendRefSet, which writes the controls back into
''' the same fields in two separate Try blocks, so a failure in the first still lets the grid cells
''' be saved.
''' </summary>
Public Class Legend

    ''' <summary>
    ''' Assigned only by the constructor that takes an owner; every read and write of legend
    ''' settings goes through it.
    ''' </summary>
    Private ExcelPlanDraw As ExcelPlanDraw

    Private Sub Legend_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Legend Content Set
        LegendTextGV.Rows.Add(7)

        ' From here a failing statement is skipped and loading goes on, so a non-numeric stored
        ' width only leaves that control unchanged.
        On Error Resume Next

        Dim LegendText As String
        ' Slot 5 holds one text per grid row in column 5, joined by commas.
        LegendText = ExcelPlanDraw.LegendRef(0, 5)
        Dim arrText As String()
        arrText = LegendText.Split(","c)
        ' Math.Min stops at whichever is shorter: "A,B,C" fills rows 0 to 2 and leaves the rest
        ' untouched, and pieces beyond the row count are dropped.
        For i = 1 To Math.Min(LegendTextGV.Rows.Count, arrText.Length)
            LegendTextGV.Rows(i - 1).Cells(5).Value = arrText(i - 1)
        Next

        ' Slots 0 to 4 hold widths as strings, so CInt converts them for the NumericUpDown
        ' controls.
        LegendWidthNU.Value = CInt(ExcelPlanDraw.LegendRef(0, 0))
        RightWidthNU1.Value = CInt(ExcelPlanDraw.LegendRef(0, 1))
        RightWidthNU2.Value = CInt(ExcelPlanDraw.LegendRef(0, 2))
        RightWidthNU3.Value = CInt(ExcelPlanDraw.LegendRef(0, 3))
        RightWidthNU4.Value = CInt(ExcelPlanDraw.LegendRef(0, 4))

        ' Legend Font Set
        LegendFontPick.ReloadFonts()
        MidFontPick.ReloadFonts()
        RightFontPick.ReloadFonts()

        ' Each font group takes four slots in order (name, size, bold, italic): 6 to 9 for the
        ' legend, 10 to 13 for mid, 14 to 17 for right.
        LegendFontPick.SelectFontName = ExcelPlanDraw.LegendRef(0, 6)
        LegendFontSize.SelectedItem = ExcelPlanDraw.LegendRef(0, 7)
        ' Flags are stored as "T" or "F"; any value other than "T" unchecks the box.
        If ExcelPlanDraw.LegendRef(0, 8) = "T" Then
            LegendBold.Checked = True
        Else
            LegendBold.Checked = False
        End If
        If ExcelPlanDraw.LegendRef(0, 9) = "T" Then
            LegendItalic.Checked = True
        Else
            LegendItalic.Checked = False
        End If

        MidFontPick.SelectFontName = ExcelPlanDraw.LegendRef(0, 10)
        MidFontSize.SelectedItem = ExcelPlanDraw.LegendRef(0, 11)
        If ExcelPlanDraw.LegendRef(0, 12) = "T" Then
            MidBold.Checked = True
        Else
            MidBold.Checked = False
        End If
        If ExcelPlanDraw.LegendRef(0, 13) = "T" Then
            MidItalic.Checked = True
        Else
            MidItalic.Checked = False
        End If
        RightFontPick.SelectFontName = ExcelPlanDraw.LegendRef(0, 14)
        RightFontSize.SelectedItem = ExcelPlanDraw.LegendRef(0, 15)
        If ExcelPlanDraw.LegendRef(0, 16) = "T" Then
            RightBold.Checked = True
        Else
            RightBold.Checked = False
        End If
        If ExcelPlanDraw.LegendRef(0, 17) = "T" Then
            RightItalic.Checked = True
        Else
            RightItalic.Checked = False
        End If

        PrintLegend.Checked = ExcelPlanDraw.LegendPrint
        RepeatLegend.Checked = ExcelPlanDraw.LegendRepeat

        ' LegendText is indexed column first and row second, and this runs last, so column 5 ends
        ' up holding LegendText's values rather than the split text set above.
        For i = 0 To LegendTextGV.Rows.Count - 1
            For j = 0 To LegendTextGV.Rows(i).Cells.Count - 1
                LegendTextGV.Rows(i).Cells(j).Value = ExcelPlanDraw.LegendText(j, i)
            Next
        Next
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Sub New(ByVal owner As ExcelPlanDraw)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ExcelPlanDraw = owner
    End Sub

    Private Sub OutBT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutBT.Click
        ' Only saves the values back to the owner; nothing here closes the form.
        LegendRefSet()
    End Sub

    Private Sub LegendRefSet()
        ' Legend Text set

        Dim LegendText As String = ""
        Dim TempText As String = ""
        ' Empty cells still add a piece, so positions survive a reload: rows "A", empty, "C" give
        ' "A,,C".
        For i = 1 To LegendTextGV.Rows.Count
            TempText = ""
            If Not (LegendTextGV.Rows(i - 1).Cells(5).Value Is Nothing) Then
                TempText = LegendTextGV.Rows(i - 1).Cells(5).Value.ToString
            End If
            ' The separator is skipped after the last row, so there is no trailing comma.
            LegendText = LegendText + TempText + IIf(i = LegendTextGV.Rows.Count, "", ",")
        Next

        ' Any exception jumps to the message and skips the remaining writes in this block; values
        ' already assigned stay.
        Try
            ExcelPlanDraw.LegendRef(0, 5) = LegendText

            ExcelPlanDraw.LegendRef(0, 0) = LegendWidthNU.Value.ToString()
            ExcelPlanDraw.LegendRef(0, 1) = RightWidthNU1.Value.ToString()
            ExcelPlanDraw.LegendRef(0, 2) = RightWidthNU2.Value.ToString()
            ExcelPlanDraw.LegendRef(0, 3) = RightWidthNU3.Value.ToString()
            ExcelPlanDraw.LegendRef(0, 4) = RightWidthNU4.Value.ToString()

            ExcelPlanDraw.LegendRef(0, 6) = LegendFontPick.SelectFontName
            ' With no size selected, the stored size is kept.
            If LegendFontSize.SelectedItem IsNot Nothing Then ExcelPlanDraw.LegendRef(0, 7) = LegendFontSize.SelectedItem.ToString
            If LegendBold.Checked = True Then
                ExcelPlanDraw.LegendRef(0, 8) = "T"
            Else
                ExcelPlanDraw.LegendRef(0, 8) = "F"
            End If
            If LegendItalic.Checked = True Then
                ExcelPlanDraw.LegendRef(0, 9) = "T"
            Else
                ExcelPlanDraw.LegendRef(0, 9) = "F"
            End If

            ExcelPlanDraw.LegendRef(0, 10) = MidFontPick.SelectFontName
            If MidFontSize.SelectedItem IsNot Nothing Then ExcelPlanDraw.LegendRef(0, 11) = MidFontSize.SelectedItem.ToString
            If MidBold.Checked = True Then
                ExcelPlanDraw.LegendRef(0, 12) = "T"
            Else
                ExcelPlanDraw.LegendRef(0, 12) = "F"
            End If
            If MidItalic.Checked = True Then
                ExcelPlanDraw.LegendRef(0, 13) = "T"
            Else
                ExcelPlanDraw.LegendRef(0, 13) = "F"
            End If

            ExcelPlanDraw.LegendRef(0, 14) = RightFontPick.SelectFontName
            If RightFontSize.SelectedItem IsNot Nothing Then ExcelPlanDraw.LegendRef(0, 15) = RightFontSize.SelectedItem.ToString
            If RightBold.Checked = True Then
                ExcelPlanDraw.LegendRef(0, 16) = "T"
            Else
                ExcelPlanDraw.LegendRef(0, 16) = "F"
            End If
            If RightItalic.Checked = True Then
                ExcelPlanDraw.LegendRef(0, 17) = "T"
            Else
                ExcelPlanDraw.LegendRef(0, 17) = "F"
            End If

            ' Legend Print
            ExcelPlanDraw.LegendPrint = PrintLegend.Checked
            ExcelPlanDraw.LegendRepeat = RepeatLegend.Checked
            ' Repeating depends on printing, so turning printing off also clears repeat.
            If ExcelPlanDraw.LegendPrint = False Then
                ExcelPlanDraw.LegendRepeat = False
            End If

        Catch ex As Exception
            MsgBox("The File has been open by other application or has been set to be read only.", MsgBoxStyle.OkOnly, Nothing)
        End Try

        ' Legend Text set
        Try
            ' A separate Try, so the grid is still saved when the block above failed.
            For i = 0 To LegendTextGV.Rows.Count - 1
                ' Columns are capped at LegendText's first-dimension bound, so extra grid columns
                ' are not written.
                For j = 0 To Math.Min(LegendTextGV.Rows(i).Cells.Count - 1, ExcelPlanDraw.LegendText.GetUpperBound(0))
                    If Not (LegendTextGV.Rows(i).Cells(j).Value Is Nothing) Then
                        ExcelPlanDraw.LegendText(j, i) = LegendTextGV.Rows(i).Cells(j).Value.ToString
                    Else
                        ' Empty cells are stored as "" so that no previous value survives.
                        ExcelPlanDraw.LegendText(j, i) = ""
                    End If
                Next
            Next

        Catch ex As Exception
            MsgBox("The File has been open by other application or has been set to be read only.", MsgBoxStyle.OkOnly, Nothing)
        End Try
    End Sub

    Private Sub RightWidthNU4_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RightWidthNU4.ValueChanged

    End Sub
End Class
