''' <summary>
''' Lets the user pick which of fifteen numbered columns go into the Word export and which go into
''' the CAD export, storing each choice as an array of column numbers on the active ExcelPlanDraw
''' object. On load, the form reads the draw object's outwordcol and outcadcol arrays and ticks the
''' checkbox whose number matches each stored value. When OK is clicked, both arrays are rebuilt
''' from the checkboxes. The draw reference is shared between the two handlers, so OK only writes
''' back if Load found an active draw object.
''' </summary>
Public Class OutSetting


    ''' <summary>
    ''' Set once in the Load handler and reused by the OK handler, so OK writes to the same object
    ''' that filled the checkboxes. It stays Nothing when there was no active draw object, and both
    ''' handlers then skip their work.
    ''' </summary>
    Private draw As ExcelPlanDraw
    ''' <summary>
    ''' Only ticks boxes and never clears them, so a box whose number is not stored keeps whatever
    ''' state the form designer gave it.
    ''' </summary>
    Private Sub OutSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The arrays are read and later replaced on the object returned here. Nothing is copied
        ' into the form except the checkbox states.
        draw = GetActiveExcelPlanDraw()
        ' With no active draw object, the checkboxes show their designer defaults, and the OK
        ' handler will not save anything either.
        If draw IsNot Nothing Then
            'Word 导出列设置
            For i = 0 To draw.outwordcol.Count - 1
                ' Each stored element is compared against 1 to 15, and a match ticks the checkbox
                ' with that number. For example, outwordcol = {2, 5} ticks WordColCB2 and
                ' WordColCB5. Values outside 1 to 15 match no checkbox and are ignored, and a
                ' repeated value just ticks the same box twice.
                If draw.outwordcol.GetValue(i) = 1 Then WordColCB1.Checked = True
                If draw.outwordcol.GetValue(i) = 2 Then WordColCB2.Checked = True
                If draw.outwordcol.GetValue(i) = 3 Then WordColCB3.Checked = True
                If draw.outwordcol.GetValue(i) = 4 Then WordColCB4.Checked = True
                If draw.outwordcol.GetValue(i) = 5 Then WordColCB5.Checked = True
                If draw.outwordcol.GetValue(i) = 6 Then WordColCB6.Checked = True
                If draw.outwordcol.GetValue(i) = 7 Then WordColCB7.Checked = True
                If draw.outwordcol.GetValue(i) = 8 Then WordColCB8.Checked = True
                If draw.outwordcol.GetValue(i) = 9 Then WordColCB9.Checked = True
                If draw.outwordcol.GetValue(i) = 10 Then WordColCB10.Checked = True
                If draw.outwordcol.GetValue(i) = 11 Then WordColCB11.Checked = True
                If draw.outwordcol.GetValue(i) = 12 Then WordColCB12.Checked = True
                If draw.outwordcol.GetValue(i) = 13 Then WordColCB13.Checked = True
                If draw.outwordcol.GetValue(i) = 14 Then WordColCB14.Checked = True
                If draw.outwordcol.GetValue(i) = 15 Then WordColCB15.Checked = True
            Next
            'Cad 导出列设置
            For i = 0 To draw.outcadcol.Count - 1
                ' The CAD array is mapped the same way onto CADColCB1 to CADColCB15, independently
                ' of the Word selection. For example, outcadcol = {1, 15} ticks CADColCB1 and
                ' CADColCB15.
                If draw.outcadcol.GetValue(i) = 1 Then CADColCB1.Checked = True
                If draw.outcadcol.GetValue(i) = 2 Then CADColCB2.Checked = True
                If draw.outcadcol.GetValue(i) = 3 Then CADColCB3.Checked = True
                If draw.outcadcol.GetValue(i) = 4 Then CADColCB4.Checked = True
                If draw.outcadcol.GetValue(i) = 5 Then CADColCB5.Checked = True
                If draw.outcadcol.GetValue(i) = 6 Then CADColCB6.Checked = True
                If draw.outcadcol.GetValue(i) = 7 Then CADColCB7.Checked = True
                If draw.outcadcol.GetValue(i) = 8 Then CADColCB8.Checked = True
                If draw.outcadcol.GetValue(i) = 9 Then CADColCB9.Checked = True
                If draw.outcadcol.GetValue(i) = 10 Then CADColCB10.Checked = True
                If draw.outcadcol.GetValue(i) = 11 Then CADColCB11.Checked = True
                If draw.outcadcol.GetValue(i) = 12 Then CADColCB12.Checked = True
                If draw.outcadcol.GetValue(i) = 13 Then CADColCB13.Checked = True
                If draw.outcadcol.GetValue(i) = 14 Then CADColCB14.Checked = True
                If draw.outcadcol.GetValue(i) = 15 Then CADColCB15.Checked = True
            Next
        End If
    End Sub

    ''' <summary>
    ''' Replaces both column arrays with the current checkbox selection. Because the boxes are
    ''' tested in order 1 to 15, each result holds the checked column numbers in ascending order
    ''' with no duplicates, whatever order the arrays had before.
    ''' </summary>
    Private Sub OKBt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKBt.Click
        ' Without a draw object from Load there is nowhere to store the selection, so the click
        ' changes nothing.
        If draw IsNot Nothing Then
            ' An upper bound of -1 gives a zero-length array, so the previous selection is
            ' discarded before the checked columns are appended. If no Word box is checked,
            ' outwordcol stays empty rather than Nothing.
            ReDim draw.outwordcol(-1)
            If WordColCB1.Checked Then
                ' Redimensioning to the current Length raises the upper bound by one while keeping
                ' the existing values. For example, a length of 1 becomes 2.
                ReDim Preserve draw.outwordcol(draw.outwordcol.Length)
                ' The new slot is the last index, Length - 1. For example, if only boxes 2 and 5
                ' are checked, box 2 is stored at index 0, then box 5 at index 1, giving {2, 5}.
                draw.outwordcol.SetValue(1, draw.outwordcol.Length - 1)
            End If
            If WordColCB2.Checked Then
                ReDim Preserve draw.outwordcol(draw.outwordcol.Length)
                draw.outwordcol.SetValue(2, draw.outwordcol.Length - 1)
            End If
            If WordColCB3.Checked Then
                ReDim Preserve draw.outwordcol(draw.outwordcol.Length)
                draw.outwordcol.SetValue(3, draw.outwordcol.Length - 1)
            End If
            If WordColCB4.Checked Then
                ReDim Preserve draw.outwordcol(draw.outwordcol.Length)
                draw.outwordcol.SetValue(4, draw.outwordcol.Length - 1)
            End If
            If WordColCB5.Checked Then
                ReDim Preserve draw.outwordcol(draw.outwordcol.Length)
                draw.outwordcol.SetValue(5, draw.outwordcol.Length - 1)
            End If
            If WordColCB6.Checked Then
                ReDim Preserve draw.outwordcol(draw.outwordcol.Length)
                draw.outwordcol.SetValue(6, draw.outwordcol.Length - 1)
            End If
            If WordColCB7.Checked Then
                ReDim Preserve draw.outwordcol(draw.outwordcol.Length)
                draw.outwordcol.SetValue(7, draw.outwordcol.Length - 1)
            End If
            If WordColCB8.Checked Then
                ReDim Preserve draw.outwordcol(draw.outwordcol.Length)
                draw.outwordcol.SetValue(8, draw.outwordcol.Length - 1)
            End If
            If WordColCB9.Checked Then
                ReDim Preserve draw.outwordcol(draw.outwordcol.Length)
                draw.outwordcol.SetValue(9, draw.outwordcol.Length - 1)
            End If
            If WordColCB10.Checked Then
                ReDim Preserve draw.outwordcol(draw.outwordcol.Length)
                draw.outwordcol.SetValue(10, draw.outwordcol.Length - 1)
            End If
            If WordColCB11.Checked Then
                ReDim Preserve draw.outwordcol(draw.outwordcol.Length)
                draw.outwordcol.SetValue(11, draw.outwordcol.Length - 1)
            End If
            If WordColCB12.Checked Then
                ReDim Preserve draw.outwordcol(draw.outwordcol.Length)
                draw.outwordcol.SetValue(12, draw.outwordcol.Length - 1)
            End If
            If WordColCB13.Checked Then
                ReDim Preserve draw.outwordcol(draw.outwordcol.Length)
                draw.outwordcol.SetValue(13, draw.outwordcol.Length - 1)
            End If
            If WordColCB14.Checked Then
                ReDim Preserve draw.outwordcol(draw.outwordcol.Length)
                draw.outwordcol.SetValue(14, draw.outwordcol.Length - 1)
            End If
            ' Box 15 is tested last, so column 15, when checked, is always the final element of
            ' outwordcol.
            If WordColCB15.Checked Then
                ReDim Preserve draw.outwordcol(draw.outwordcol.Length)
                draw.outwordcol.SetValue(15, draw.outwordcol.Length - 1)
            End If
            ' The CAD array is reset and rebuilt the same way, and it does not depend on the Word
            ' selection. A column can appear in both arrays, one, or neither.
            ReDim draw.outcadcol(-1)
            If CADColCB1.Checked Then
                ' The array grows by one element for each checked CAD box, exactly as in the Word
                ' section.
                ReDim Preserve draw.outcadcol(draw.outcadcol.Length)
                draw.outcadcol.SetValue(1, draw.outcadcol.Length - 1)
            End If
            If CADColCB2.Checked Then
                ReDim Preserve draw.outcadcol(draw.outcadcol.Length)
                draw.outcadcol.SetValue(2, draw.outcadcol.Length - 1)
            End If
            If CADColCB3.Checked Then
                ReDim Preserve draw.outcadcol(draw.outcadcol.Length)
                draw.outcadcol.SetValue(3, draw.outcadcol.Length - 1)
            End If
            If CADColCB4.Checked Then
                ReDim Preserve draw.outcadcol(draw.outcadcol.Length)
                draw.outcadcol.SetValue(4, draw.outcadcol.Length - 1)
            End If
            If CADColCB5.Checked Then
                ReDim Preserve draw.outcadcol(draw.outcadcol.Length)
                draw.outcadcol.SetValue(5, draw.outcadcol.Length - 1)
            End If
            If CADColCB6.Checked Then
                ReDim Preserve draw.outcadcol(draw.outcadcol.Length)
                draw.outcadcol.SetValue(6, draw.outcadcol.Length - 1)
            End If
            If CADColCB7.Checked Then
                ReDim Preserve draw.outcadcol(draw.outcadcol.Length)
                draw.outcadcol.SetValue(7, draw.outcadcol.Length - 1)
            End If
            If CADColCB8.Checked Then
                ReDim Preserve draw.outcadcol(draw.outcadcol.Length)
                draw.outcadcol.SetValue(8, draw.outcadcol.Length - 1)
            End If
            If CADColCB9.Checked Then
                ReDim Preserve draw.outcadcol(draw.outcadcol.Length)
                draw.outcadcol.SetValue(9, draw.outcadcol.Length - 1)
            End If
            If CADColCB10.Checked Then
                ReDim Preserve draw.outcadcol(draw.outcadcol.Length)
                draw.outcadcol.SetValue(10, draw.outcadcol.Length - 1)
            End If
            If CADColCB11.Checked Then
                ReDim Preserve draw.outcadcol(draw.outcadcol.Length)
                draw.outcadcol.SetValue(11, draw.outcadcol.Length - 1)
            End If
            If CADColCB12.Checked Then
                ReDim Preserve draw.outcadcol(draw.outcadcol.Length)
                draw.outcadcol.SetValue(12, draw.outcadcol.Length - 1)
            End If
            If CADColCB13.Checked Then
                ReDim Preserve draw.outcadcol(draw.outcadcol.Length)
                draw.outcadcol.SetValue(13, draw.outcadcol.Length - 1)
            End If
            If CADColCB14.Checked Then
                ReDim Preserve draw.outcadcol(draw.outcadcol.Length)
                draw.outcadcol.SetValue(14, draw.outcadcol.Length - 1)
            End If
            ' This is the last append. For example, with CADColCB1, CADColCB3 and CADColCB15
            ' checked, the final outcadcol is {1, 3, 15}.
            If CADColCB15.Checked Then
                ReDim Preserve draw.outcadcol(draw.outcadcol.Length)
                draw.outcadcol.SetValue(15, draw.outcadcol.Length - 1)
            End If
        End If
    End Sub

End Class
