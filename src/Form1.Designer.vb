<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.XPanderPanel1 = New BSE.Windows.Forms.XPanderPanel()
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        Me.SuspendLayout()
        '
        'XPanderPanel1
        '
        Me.XPanderPanel1.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XPanderPanel1.CustomColors.BackColor = System.Drawing.SystemColors.Control
        Me.XPanderPanel1.CustomColors.BorderColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.XPanderPanel1.CustomColors.CaptionCheckedGradientBegin = System.Drawing.Color.Empty
        Me.XPanderPanel1.CustomColors.CaptionCheckedGradientEnd = System.Drawing.Color.Empty
        Me.XPanderPanel1.CustomColors.CaptionCheckedGradientMiddle = System.Drawing.Color.Empty
        Me.XPanderPanel1.CustomColors.CaptionCloseIcon = System.Drawing.SystemColors.ControlText
        Me.XPanderPanel1.CustomColors.CaptionExpandIcon = System.Drawing.SystemColors.ControlText
        Me.XPanderPanel1.CustomColors.CaptionGradientBegin = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.XPanderPanel1.CustomColors.CaptionGradientEnd = System.Drawing.SystemColors.ButtonFace
        Me.XPanderPanel1.CustomColors.CaptionGradientMiddle = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.XPanderPanel1.CustomColors.CaptionPressedGradientBegin = System.Drawing.Color.FromArgb(CType(CType(133, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.XPanderPanel1.CustomColors.CaptionPressedGradientEnd = System.Drawing.Color.FromArgb(CType(CType(133, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.XPanderPanel1.CustomColors.CaptionPressedGradientMiddle = System.Drawing.Color.FromArgb(CType(CType(133, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.XPanderPanel1.CustomColors.CaptionSelectedGradientBegin = System.Drawing.Color.FromArgb(CType(CType(182, Byte), Integer), CType(CType(189, Byte), Integer), CType(CType(210, Byte), Integer))
        Me.XPanderPanel1.CustomColors.CaptionSelectedGradientEnd = System.Drawing.Color.FromArgb(CType(CType(182, Byte), Integer), CType(CType(189, Byte), Integer), CType(CType(210, Byte), Integer))
        Me.XPanderPanel1.CustomColors.CaptionSelectedGradientMiddle = System.Drawing.Color.FromArgb(CType(CType(182, Byte), Integer), CType(CType(189, Byte), Integer), CType(CType(210, Byte), Integer))
        Me.XPanderPanel1.CustomColors.CaptionSelectedText = System.Drawing.SystemColors.ControlText
        Me.XPanderPanel1.CustomColors.CaptionText = System.Drawing.SystemColors.ControlText
        Me.XPanderPanel1.CustomColors.FlatCaptionGradientBegin = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.XPanderPanel1.CustomColors.FlatCaptionGradientEnd = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.XPanderPanel1.CustomColors.InnerBorderColor = System.Drawing.SystemColors.Window
        Me.XPanderPanel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.XPanderPanel1.Image = Nothing
        Me.XPanderPanel1.Name = "XPanderPanel1"
        Me.XPanderPanel1.PanelStyle = BSE.Windows.Forms.PanelStyle.Default
        Me.XPanderPanel1.Size = New System.Drawing.Size(75, 25)
        Me.XPanderPanel1.TabIndex = 0
        Me.XPanderPanel1.Text = "XPanderPanel1"
        Me.XPanderPanel1.ToolTipTextCloseIcon = Nothing
        Me.XPanderPanel1.ToolTipTextExpandIconPanelCollapsed = Nothing
        Me.XPanderPanel1.ToolTipTextExpandIconPanelExpanded = Nothing
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.Location = New System.Drawing.Point(45, 75)
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.TabIndex = 1
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 273)
        Me.Controls.Add(Me.MonthCalendar1)
        Me.Controls.Add(Me.XPanderPanel1)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents XPanderPanel1 As BSE.Windows.Forms.XPanderPanel
    Friend WithEvents MonthCalendar1 As System.Windows.Forms.MonthCalendar

End Class
