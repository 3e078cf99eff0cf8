''' <summary>
''' One directed link of the plan: StartAOA leads to TargetAOA under LinkStyle. It does not override
''' Equals, so lookups by value match only the same instance.
''' </summary>
Public Class AOATimeItemLink

#Region "计划项目连接 —— 字段"
    ''' <summary>
    ''' Both ends are held by reference; the comparers below and several AOATimeItemLinks queries
    ''' read StartAOA and TargetAOA, so a stored link with an end left Nothing makes those calls
    ''' throw.
    ''' </summary>
    Private _startaoa As AOATimeItem
    Private _targetAOA As AOATimeItem
    Private _linkstyle As TimeItemLinkStyle
    ''' <summary>
    ''' Neither constructor sets it, so it starts at 0.
    ''' </summary>
    Private _tag As Long
#End Region

#Region "计划项目连接 —— 属性"
    Public Property StartAOA() As AOATimeItem
        Get
            Return _startaoa
        End Get
        Set(ByVal value As AOATimeItem)
            _startaoa = value
        End Set
    End Property

    Public Property TargetAOA() As AOATimeItem
        Get
            Return _targetAOA
        End Get
        Set(ByVal value As AOATimeItem)
            _targetAOA = value
        End Set
    End Property

    Public Property LinkStyle() As TimeItemLinkStyle
        Get
            Return _linkstyle
        End Get
        Set(ByVal value As TimeItemLinkStyle)
            _linkstyle = value
        End Set
    End Property

    Public Overloads Property Tag() As Long
        Get
            Return _tag
        End Get
        Set(ByVal value As Long)
            _tag = value
        End Set
    End Property

#End Region

#Region "计划项目连接 —— 方法"

    ''' <summary>
    ''' Leaves both ends Nothing and LinkStyle at its default enum value; AOATimeItemLinks.AddLink()
    ''' returns such a link for the caller to fill in.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Stores the three arguments as given, with no Nothing check.
    ''' </summary>
    Public Sub New(ByVal aStartAOA As AOATimeItem, ByVal aTargetAOA As AOATimeItem, ByVal aLinkStyle As TimeItemLinkStyle)
        _startaoa = aStartAOA
        _targetAOA = aTargetAOA
        _linkstyle = aLinkStyle
    End Sub

#End Region

   
End Class


''' <summary>
''' Holds two IComparer classes that order links by the EStarTime of their StartAOA's TimeItem;
''' AOATimeItemLinks.Sortdescend and Sortascend pass them to InnerList.Sort.
''' </summary>
Public Class AOATimeItemLinkComparer


    Public Class EStartTimedescendComparer
        Implements IComparer
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim xAOALink As AOATimeItemLink
            Dim yAOALink As AOATimeItemLink

            ' Any argument that is not a link, Nothing included, fails TypeOf and throws, so
            ' sorting stops on the first such element.
            If TypeOf (x) Is AOATimeItemLink Then
                xAOALink = CType(x, AOATimeItemLink)
            Else
                Throw New Exception("不是有效的计划项目连接")
            End If

            If TypeOf (y) Is AOATimeItemLink Then
                yAOALink = CType(y, AOATimeItemLink)
            Else
                Throw New Exception("不是有效的计划项目连接")
            End If

            ' The signs are reversed for descending order: x at t=5 and y at t=2 gives -1, so x
            ' comes first; equal times give 0.
            If (xAOALink.StartAOA.TimeItem.TimeItemEStarTime = yAOALink.StartAOA.TimeItem.TimeItemEStarTime) Then
                Return 0
            ElseIf xAOALink.StartAOA.TimeItem.TimeItemEStarTime > yAOALink.StartAOA.TimeItem.TimeItemEStarTime Then
                Return -1
            Else
                Return 1
            End If
        End Function
    End Class

    Public Class EStartTimeascendComparer
        Implements IComparer
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim xAOALink As AOATimeItemLink
            Dim yAOALink As AOATimeItemLink

            If TypeOf (x) Is AOATimeItemLink Then
                xAOALink = CType(x, AOATimeItemLink)
            Else
                Throw New Exception("不是有效的计划项目连接")
            End If

            If TypeOf (y) Is AOATimeItemLink Then
                yAOALink = CType(y, AOATimeItemLink)
            Else
                Throw New Exception("不是有效的计划项目连接")
            End If

            ' Plain ascending order: x at t=2 and y at t=5 gives -1, so the earlier start comes
            ' first.
            If (xAOALink.StartAOA.TimeItem.TimeItemEStarTime = yAOALink.StartAOA.TimeItem.TimeItemEStarTime) Then
                Return 0
            ElseIf xAOALink.StartAOA.TimeItem.TimeItemEStarTime < yAOALink.StartAOA.TimeItem.TimeItemEStarTime Then
                Return -1
            Else
                Return 1
            End If
        End Function
    End Class

End Class
