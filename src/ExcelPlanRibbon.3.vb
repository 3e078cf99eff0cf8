Partial Public Class ExcelPlanRibbon
    Inherits Microsoft.Office.Tools.Ribbon.OfficeRibbon

End Class
