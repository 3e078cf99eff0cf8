Partial Public Class ThisAddIn

    ''' <summary>
    ''' The ribbons of this add-in: the runtime calls this once at load and keeps the ribbons, and
    ''' AddInAccessor.GetRibbonHost().ExcelPlanRibbon returns the ExcelPlanRibbon made here.
    ''' </summary>
    Protected Overrides Function CreateRibbonObjects() As Microsoft.Office.Tools.Ribbon.OfficeRibbon()
        Return New Microsoft.Office.Tools.Ribbon.OfficeRibbon() {New ExcelPlanRibbon()}
    End Function

End Class
