' Stand-in for BSE.Windows.Forms: the XPanderPanel (a plain WinForms Panel) with the caption, image, style, tooltip and colour settings that src/Form1.Designer.vb assigns, kept as state.
Imports System.Drawing

Namespace BSE.Windows.Forms

    Public Enum PanelStyle
        [Default] = 0
    End Enum

    ''' <summary>The colours of an XPanderPanel, kept as set.</summary>
    Public Class XPanderPanelColors
        Public Property BackColor As Color
        Public Property BorderColor As Color
        Public Property CaptionCheckedGradientBegin As Color
        Public Property CaptionCheckedGradientEnd As Color
        Public Property CaptionCheckedGradientMiddle As Color
        Public Property CaptionCloseIcon As Color
        Public Property CaptionExpandIcon As Color
        Public Property CaptionGradientBegin As Color
        Public Property CaptionGradientEnd As Color
        Public Property CaptionGradientMiddle As Color
        Public Property CaptionPressedGradientBegin As Color
        Public Property CaptionPressedGradientEnd As Color
        Public Property CaptionPressedGradientMiddle As Color
        Public Property CaptionSelectedGradientBegin As Color
        Public Property CaptionSelectedGradientEnd As Color
        Public Property CaptionSelectedGradientMiddle As Color
        Public Property CaptionSelectedText As Color
        Public Property CaptionText As Color
        Public Property FlatCaptionGradientBegin As Color
        Public Property FlatCaptionGradientEnd As Color
        Public Property InnerBorderColor As Color
    End Class

    Public Class XPanderPanel
        Inherits System.Windows.Forms.Panel

        Public Property CaptionFont As Font
        Public Property Image As Image
        Public Property PanelStyle As PanelStyle
        Public Property ToolTipTextCloseIcon As String
        Public Property ToolTipTextExpandIconPanelCollapsed As String
        Public Property ToolTipTextExpandIconPanelExpanded As String

        Public ReadOnly Property CustomColors As New XPanderPanelColors()
    End Class

End Namespace
