' Shows the drawing settings of the active ExcelPlanDraw in a dialog and writes them back when OK
' is clicked. The Load handler copies each setting into its control. OKBT_Click fetches the active
' draw object again, reads the controls back into it, and recalculates when its calculation style
' is 1. Line style indices 0, 1 and 2 stand for Solid, Dash and Dot in both directions, which
' matches the numeric values of DashStyle.
Imports System.Drawing.Drawing2D

Public Class DrawingStyle
    Dim xdraw As ExcelPlanDraw
    Private Sub DrawingStyle_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        xdraw = ExcelPlanModule.GetActiveExcelPlanDraw()
        ' A row height of 0 means no designated height, so the box is checked only for a nonzero
        ' value.
        If xdraw.DesignatedRowheight = 0 Then
            Me.DesignHCK.Checked = False
        Else
            Me.DesignHCK.Checked = True
        End If

        Me.DrawActualBarCK.Checked = xdraw.DrawActualBar

        For i = 0 To xdraw.TimeItemLayouts.Count - 1
            ' Style names come from the draw's TimeItemLayouts, so the saved style name can be
            ' selected only if it is one of them.
            Me.BarStyleComboBox.Items.Add(xdraw.TimeItemLayouts(i)._name)
        Next

        Me.BarStyleComboBox.SelectedItem = xdraw.DrawActualBarStyleName

        Me.RowHTB.Text = xdraw.DesignatedRowheight.ToString

        Me.BarBiliNUD.Value = xdraw.GanttDrawingBili

        If xdraw.DrawLinkLine Then
            Me.DrawLinkCK.Checked = True
        Else
            Me.DrawLinkCK.Checked = False
        End If

        'linestyle
        Select Case xdraw.Linklinestyle.linestyle
            ' A stored style outside 0 to 2 leaves the list selection as it was.
            Case 0
                Me.LineStyleCB.SelectedIndex = 0
            Case 1
                Me.LineStyleCB.SelectedIndex = 1
            Case 2
                Me.LineStyleCB.SelectedIndex = 2
        End Select

        'linewidth
        Me.LineWidthCB.SelectedItem = xdraw.Linklinestyle.linewidth.ToString

        'linecolor
        LineColorCP.ReloadColors()
        Me.LineColorCP.SelectedColor = xdraw.Linklinestyle.linecolor

        Me.GanttOutlineCB.Checked = xdraw.GanttOutline

        Me.IsDrawFrontLineCK.Checked = xdraw.DrawFrontLine
        'frontline
        Select Case xdraw.FrontLineStyle.linestyle
            ' The front line uses the same 0 to 2 mapping as the link line above.
            Case 0
                Me.FrontlineStyle.SelectedIndex = 0
            Case 1
                Me.FrontlineStyle.SelectedIndex = 1
            Case 2
                Me.FrontlineStyle.SelectedIndex = 2
        End Select

        ' Width is matched as text, so the width list must hold strings in the same form that
        ' ToString gives.
        Me.FrontlineWidthCB.SelectedItem = xdraw.FrontLineStyle.linewidth.ToString

        FrontlineColorCB.ReloadColors()
        Me.FrontlineColorCB.SelectedColor = xdraw.FrontLineStyle.linecolor

        '是否今天
        Me.DefineTodayLineCB.Checked = xdraw.DefineTodayLine
        Me.DefineTodayTimeDP.Value = xdraw.DefineTodayTime

    End Sub

    Private Sub DesignHCK_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles DesignHCK.CheckedChanged

    End Sub

    Private Sub OKBT_Click(sender As System.Object, e As System.EventArgs) Handles OKBT.Click
        xdraw = ExcelPlanModule.GetActiveExcelPlanDraw()

        ''行高
        If DesignHCK.Checked Then
            ' Non-numeric text stores 0, the same as unchecked; CInt rounds, so "20.6" gives 21.
            xdraw.DesignatedRowheight = If(IsNumeric(RowHTB.Text), CInt(RowHTB.Text), 0)
        Else
            xdraw.DesignatedRowheight = 0
        End If
        '实际条
        xdraw.DrawActualBar = DrawActualBarCK.Checked
        '实际条样式
        If BarStyleComboBox.SelectedItem IsNot Nothing Then xdraw.DrawActualBarStyleName = BarStyleComboBox.SelectedItem.ToString
        '甘特图
        xdraw.GanttDrawingBili = CSng(BarBiliNUD.Value)


        '是否绘制链接线
        If DrawLinkCK.Checked Then
            xdraw.DrawLinkLine = True
        Else
            xdraw.DrawLinkLine = False
        End If

        ' The link line style is built new and assigned as a whole, so if no line style is
        ' selected, linestyle keeps the value the new object starts with.
        Dim linkLineStyle As New ExcelPlanModule.LineStyle
        '链接线 样式
        Select Case LineStyleCB.SelectedIndex
            Case 0
                '实线
                linkLineStyle.linestyle = DashStyle.Solid
            Case 1
                linkLineStyle.linestyle = DashStyle.Dash
            Case 2
                linkLineStyle.linestyle = DashStyle.Dot
        End Select

        '链接线 粗细
        linkLineStyle.linewidth = Me.LineWidthCB.SelectedItem
        '链接线 颜色
        linkLineStyle.linecolor = Me.LineColorCP.SelectedColor

        xdraw.Linklinestyle = linkLineStyle

        '甘特图轮廓
        xdraw.GanttOutline = Me.GanttOutlineCB.Checked

        '是否绘制前置线
        xdraw.DrawFrontLine = Me.IsDrawFrontLineCK.Checked
        '前置线 样式
        Select Case FrontlineStyle.SelectedIndex
            Case 0
                '实线
                xdraw.FrontLineStyle.linestyle = DashStyle.Solid
            Case 1
                xdraw.FrontLineStyle.linestyle = DashStyle.Dash
            Case 2
                xdraw.FrontLineStyle.linestyle = DashStyle.Dot
        End Select
        '前置线 粗细
        xdraw.FrontLineStyle.linewidth = Me.FrontlineWidthCB.SelectedItem
        '前置线 颜色
        xdraw.FrontLineStyle.linecolor = Me.FrontlineColorCB.SelectedColor

        '是否绘今天线
        xdraw.DefineTodayLine = Me.DefineTodayLineCB.Checked
        '是否设置今天线时间
        If DefineTodayLineCB.Checked Then
            ' When unchecked, the moment OK was clicked is stored instead.
            xdraw.DefineTodayTime = Me.DefineTodayTimeDP.Value
        Else
            xdraw.DefineTodayTime = Date.Now
        End If


        ' Only calculation style 1 recalculates here; with other styles the new settings are only
        ' stored.
        If xdraw._caculatestyle = 1 Then
            xdraw.ReCaculateAll()
        End If
    End Sub

End Class
