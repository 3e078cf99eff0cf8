''' <summary>
''' Kind of an AOA activity. The value is also the index of its style in AOACode's
''' AOATimeItemStyles (0 ordinary, 1 dummy, 2 unconstrained), see AOACode.GetAOATimeItemStyle.
''' </summary>
Public Enum AOATimeItemProperty As Integer
    ActualActivity = 0
    DummyActivity = 1
    TimeActivity = 2
End Enum

''' <summary>
''' How event nodes are numbered (AOATimeItemPointStyle.CodingStyle). The first five are the
''' HeadCodeStyle list in AOALinesStyle, whose SelectedIndex is stored as this value;
''' GetSerielStringfromNum turns a number into text for None, Sequence and the two letter styles.
''' </summary>
Public Enum CodeNumStyle As Integer
    None = 0
    Sequence = 1
    UpperEnglishName = 2
    LowerEnglishName = 3
    Time = 4
    Roman = 5
End Enum

''' <summary>
''' Line kind of an AOA activity style (AOATimeItemStyle.LineType), stored as its index:
''' ExcelPlanDraw.DrawLineItem draws the activity as a plain line, a picture, an AutoShape or a wave.
''' </summary>
Public Enum AOALineShape As Integer
    Line = 0
    Picture = 1
    AutoShape = 2
    Wave = 3
End Enum

''' <summary>
''' The edit units that TimeItemSet shows floats and durations in; the values are those of
''' ExcelPlanDraw.EditTimeUnit (ExcelPlanModule.TimeResolution).
''' </summary>
Public Enum TimeUnitEnum As Integer
    天 = ExcelPlanModule.TimeResolution.days
    小时 = ExcelPlanModule.TimeResolution.hours
    分钟 = ExcelPlanModule.TimeResolution.minutes
    秒 = ExcelPlanModule.TimeResolution.seconds
End Enum

''' <summary>
''' DateScaler.UnitDrawStyle: 0 draws the scale as a date header (DrawTimeHeader), 1 as a
''' numbered timeline (DrawTimeline), in which one unit of the weeks resolution is a week.
''' </summary>
Public Enum DrawStyle As Integer
    Draw_Style_Scale = 1
End Enum

''' <summary>
''' DateScaler.UnitDrawStyle under the name ExcelPlanDraw.DrawAoaNetwork uses: Figured (0) is the date header,
''' so node labels show dates; the timeline counts elapsed units instead.
''' </summary>
Public Enum UnitDrawStyles As Integer
    Figured = 0
End Enum

''' <summary>
''' TimeItemLayout.WhichImageUse: 0 takes the layout's own image, any other value the row's
''' picture (see ExcelPlanDraw.DrawTimeItems).
''' </summary>
Public Enum WhichImage As Integer
    UseTemplets = 0
End Enum

''' <summary>
''' DXF file versions offered by DxfFileOut. The values are the indexes that
''' DxfFileReadWrite.DxfVersion takes (0 AutoCAD 2004 to 3 AutoCAD 2013).
''' </summary>
Public Enum DXF_VERSION As Integer
    AC1018 = 0
    AC1021 = 1
    AC1024 = 2
    AC1027 = 3
End Enum

Public Class EnumPlanBase
    ''' <summary>
    ''' Row kinds offered by the ribbon's row property list; the value is what
    ''' ExcelPlanDraw.changeworkproperty takes: 0 an ordinary row, 1 a summary row, -1 clears the
    ''' row.
    ''' </summary>
    Public Enum EnumTimeItemStyle As Integer
        GenQueue = 0
        MainQueue = 1
        ActionObject = -1
    End Enum
End Class
