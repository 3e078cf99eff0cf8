''' <summary>
''' Stores the two picker values when OK is clicked, swapped if needed so that StartTime is never
''' later than EndTime.
''' </summary>
Public Class TimePeriodSelectForm

    Public StartTime As Date
    Public EndTime As Date

    Private Sub OKBT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKBT.Click
        ' When both pickers hold equal values, the else branch is taken, so both fields get the
        ' same value.
        StartTime = IIf(StartDTP.Value < EndDTP.Value, StartDTP.Value, EndDTP.Value)
        EndTime = IIf(StartDTP.Value < EndDTP.Value, EndDTP.Value, StartDTP.Value)
    End Sub
End Class
