' Holds one point: a number, a time, one linked AOATimeItem, and two ArrayLists of linked items,
' the first for items before the point and the second for items after it. AOATimeItemPoints sorts
' points by PointTime, so that field alone decides their order there.
Imports System
Public Class AOATimeItemPoint
    Private m_PointNum As Integer = 0
    Private m_AOATimeItem As AOATimeItem

    ''' <summary>
    ''' Sort key for AOATimeItemPointComparer.EStartTimeComparer; if never assigned it stays
    ''' DateTime.MinValue, so such a point sorts ahead of every point with a real time.
    ''' </summary>
    Private m_PointTime As DateTime

    ''' <summary>
    ''' 前导活动集合
    ''' </summary>
    Private m_FrontAOATimeItems As ArrayList = New ArrayList

    ''' <summary>
    ''' 后继活动集合
    ''' </summary>
    Private m_EndAOATimeItems As ArrayList = New ArrayList


    Public Property PointNum() As Integer
        Get
            Return m_PointNum
        End Get
        Set(ByVal value As Integer)
            m_PointNum = value
        End Set
    End Property
    Public Property AOATimeItem() As AOATimeItem
        Get
            Return m_AOATimeItem
        End Get
        Set(ByVal value As AOATimeItem)
            m_AOATimeItem = value
        End Set
    End Property
    Public Property PointTime() As DateTime
        Get
            Return m_PointTime
        End Get
        Set(ByVal value As DateTime)
            m_PointTime = value
        End Set
    End Property
    Public Property FrontAOATimeItems() As ArrayList
        Get
            Return m_FrontAOATimeItems
        End Get
        Set(ByVal value As ArrayList)
            ' The setter keeps the caller's list object itself, so later changes made through
            ' either reference are seen through both.
            m_FrontAOATimeItems = value
        End Set
    End Property
    Public Property EndAOATimeItems() As ArrayList
        Get
            Return m_EndAOATimeItems
        End Get
        Set(ByVal value As ArrayList)
            m_EndAOATimeItems = value
        End Set
    End Property
End Class
