' Stand-in for Microsoft.Office.Core (Office shared library): the Mso* enums with Office's values, the command bars and ribbon interfaces that the add-in uses.
Namespace Microsoft.Office.Core

    Public Enum MsoTriState
        msoTrue = -1
        msoFalse = 0
    End Enum

    Public Enum MsoAutoShapeType
        msoShapeMixed = -2
        msoShapeRectangle = 1
        msoShapeRoundedRectangle = 5
        msoShapeIsoscelesTriangle = 7
        msoShapeOval = 9
        msoShapeNotPrimitive = 138
    End Enum

    Public Enum MsoShapeType
        msoAutoShape = 1
        msoFreeform = 5
        msoLine = 9
        msoPicture = 13
        msoTextBox = 17
    End Enum

    Public Enum MsoGradientStyle
        msoGradientMixed = -2
        msoGradientHorizontal = 1
        msoGradientVertical = 2
        msoGradientDiagonalUp = 3
    End Enum

    Public Enum MsoArrowheadWidth
        msoArrowheadNarrow = 1
        msoArrowheadWidthMedium = 2
        msoArrowheadWide = 3
    End Enum

    Public Enum MsoArrowheadLength
        msoArrowheadShort = 1
        msoArrowheadLengthMedium = 2
    End Enum

    Public Enum MsoArrowheadStyle
        msoArrowheadNone = 1
        msoArrowheadTriangle = 2
        msoArrowheadOpen = 3
    End Enum

    Public Enum MsoLineDashStyle
        msoLineSolid = 1
        msoLineDash = 4
        msoLineDashDot = 5
        msoLineDashDotDot = 6
        msoLineSysDot = 11
    End Enum

    Public Enum MsoEditingType
        msoEditingCorner = 1
    End Enum

    Public Enum MsoSegmentType
        msoSegmentLine = 0
    End Enum

    Public Enum MsoTextOrientation
        msoTextOrientationHorizontal = 1
    End Enum

    Public Enum MsoPatternType
        msoPatternMixed = -2
        msoPattern5Percent = 1
        msoPattern10Percent = 2
        msoPattern20Percent = 3
        msoPattern25Percent = 4
        msoPattern30Percent = 5
        msoPattern40Percent = 6
        msoPattern50Percent = 7
        msoPattern60Percent = 8
        msoPattern70Percent = 9
        msoPattern75Percent = 10
        msoPattern80Percent = 11
        msoPattern90Percent = 12
        msoPatternDarkHorizontal = 13
        msoPatternDarkVertical = 14
        msoPatternDarkUpwardDiagonal = 16
        msoPatternSmallCheckerBoard = 17
        msoPatternTrellis = 18
        msoPatternLightHorizontal = 19
        msoPatternLightVertical = 20
        msoPatternLightDownwardDiagonal = 21
        msoPatternLightUpwardDiagonal = 22
        msoPatternSmallGrid = 23
        msoPatternDottedDiamond = 24
        msoPatternWideDownwardDiagonal = 25
        msoPatternWideUpwardDiagonal = 26
        msoPatternDashedUpwardDiagonal = 27
        msoPatternDashedDownwardDiagonal = 28
        msoPatternNarrowVertical = 29
        msoPatternNarrowHorizontal = 30
        msoPatternDashedVertical = 31
        msoPatternDashedHorizontal = 32
        msoPatternLargeConfetti = 33
        msoPatternHorizontalBrick = 35
        msoPatternLargeCheckerBoard = 36
        msoPatternSmallConfetti = 37
        msoPatternZigZag = 38
        msoPatternSolidDiamond = 39
        msoPatternDiagonalBrick = 40
        msoPatternOutlinedDiamond = 41
        msoPatternPlaid = 42
        msoPatternSphere = 43
        msoPatternWeave = 44
        msoPatternDottedGrid = 45
        msoPatternDivot = 46
        msoPatternShingle = 47
        msoPatternWave = 48
        msoPatternHorizontal = 49
        msoPatternVertical = 50
        msoPatternCross = 51
        msoPatternDownwardDiagonal = 52
        msoPatternUpwardDiagonal = 53
        msoPatternDiagonalCross = 54
    End Enum

    Public Enum RibbonControlSize
        RibbonControlSizeRegular = 0
        RibbonControlSizeLarge = 1
    End Enum

    Public Interface IRibbonUI
        Sub Invalidate()
        Sub InvalidateControl(ControlID As String)
    End Interface

    Public Interface IRibbonExtensibility
        Function GetCustomUI(RibbonID As String) As String
    End Interface

    ''' <summary>A built-in command bar control: the add-in routes it to a macro (OnAction) and shows or hides it.</summary>
    Public Class CommandBarControl
        Public Property OnAction As String = ""
        Public Property Visible As Boolean = True
        Public Property Caption As String = ""
    End Class

    Public Class CommandBarButton
        Inherits CommandBarControl
        ''' <summary>
        ''' Nothing in this stub raises Click, so attached handlers never run; in Office it fires
        ''' when the user clicks the button.
        ''' </summary>
        Public Event Click(Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)
    End Class

    Public Enum MsoControlType
        msoControlButton = 1
        msoControlPopup = 10
    End Enum

    ' The controls of a command bar or popup; Add makes a button or a popup.
    Public Class CommandBarControls
        Inherits System.Collections.ObjectModel.Collection(Of CommandBarControl)
        ''' <summary>
        ''' Id, Parameter, Before and Temporary are ignored and each control is appended last,
        ''' whereas Office copies the built-in control named by Id and inserts at position Before.
        ''' </summary>
        Public Overloads Function Add(Optional Type As Object = Nothing, Optional Id As Object = Nothing, Optional Parameter As Object = Nothing, Optional Before As Object = Nothing, Optional Temporary As Object = Nothing) As CommandBarControl
            Dim c As CommandBarControl
            If Type IsNot Nothing AndAlso CInt(Type) = MsoControlType.msoControlPopup Then
                c = New CommandBarPopup()
            Else
                c = New CommandBarButton()
            End If
            MyBase.Add(c)
            Return c
        End Function
    End Class

    Public Class CommandBarPopup
        Inherits CommandBarControl
        Public ReadOnly Property Controls As New CommandBarControls
    End Class

    Public Class CommandBar
        Public ReadOnly Property Controls As New CommandBarControls
    End Class

    ''' <summary>Excel's command bars: controls are found by Id, one object per Id, kept for the session.</summary>
    Public Class CommandBars
        Private ReadOnly _controls As New Dictionary(Of Integer, CommandBarControl)
        Private ReadOnly _bars As New Dictionary(Of String, CommandBar)(StringComparer.OrdinalIgnoreCase)
        ' A command bar by name ("Cell" is the cell context menu), one object per name.
        Default Public ReadOnly Property Item(Index As Object) As CommandBar
            Get
                ' An unknown name gives a new empty bar here, unlike Office, which raises an error
                ' for a name with no command bar.
                Dim name As String = CStr(Index)
                If Not _bars.ContainsKey(name) Then _bars(name) = New CommandBar()
                Return _bars(name)
            End Get
        End Property
        Public Function FindControl(Optional Type As Object = Nothing, Optional Id As Object = Nothing, Optional Tag As Object = Nothing, Optional Visible As Object = Nothing) As CommandBarControl
            ' Tag, Type and Visible are ignored and any Id gives a button, made on first use;
            ' Office searches by the criteria given and returns Nothing when no control matches.
            If Id Is Nothing Then Return Nothing
            Dim key As Integer = CInt(Id)
            Dim c As CommandBarControl = Nothing
            If Not _controls.TryGetValue(key, c) Then
                c = New CommandBarButton()
                _controls(key) = c
            End If
            Return c
        End Function
    End Class

End Namespace
