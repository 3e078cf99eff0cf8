' Stand-in for System.Management (WMI), whose Mono build throws NotImplementedException: the searcher,
' class, collection and object types the add-in calls, answering its WQL queries from the providers in
' Win32Providers.vb, which read this machine's real network interfaces and processors.
Imports System.Collections
Imports System.Collections.Generic
Imports System.Text.RegularExpressions

Namespace System.Management

    ''' <summary>Thrown as WMI does for an unknown class, a bad query or a property that is not there.</summary>
    Public Class ManagementException
        Inherits Exception
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    ''' <summary>One property of a WMI object.</summary>
    Public Class PropertyData
        Private ReadOnly _name As String
        Private ReadOnly _value As Object
        Friend Sub New(name As String, value As Object)
            _name = name
            _value = value
        End Sub
        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property
        Public ReadOnly Property Value As Object
            Get
                Return _value
            End Get
        End Property
    End Class

    ''' <summary>The properties of a WMI object, looked up by name without regard to case.</summary>
    Public Class PropertyDataCollection
        Private ReadOnly _items As New List(Of PropertyData)
        Friend Sub Add(p As PropertyData)
            _items.Add(p)
        End Sub
        Default Public ReadOnly Property Item(propertyName As String) As PropertyData
            Get
                For Each p As PropertyData In _items
                    If String.Equals(p.Name, propertyName, StringComparison.OrdinalIgnoreCase) Then Return p
                Next
                Throw New ManagementException("Not found")
            End Get
        End Property
    End Class

    Public Class ManagementBaseObject
        Private ReadOnly _properties As New PropertyDataCollection()
        Friend Sub New()
        End Sub
        Public ReadOnly Property Properties As PropertyDataCollection
            Get
                Return _properties
            End Get
        End Property
        ''' <summary>The value of the named property (mo("Name")).</summary>
        Default Public ReadOnly Property Item(propertyName As String) As Object
            Get
                Return _properties(propertyName).Value
            End Get
        End Property
    End Class

    Public Class ManagementObject
        Inherits ManagementBaseObject
        Friend Sub New()
        End Sub
    End Class

    ''' <summary>A WMI class, e.g. New ManagementClass("Win32_Processor"), whose GetInstances lists its objects.</summary>
    Public Class ManagementClass
        Inherits ManagementObject
        Private ReadOnly _className As String
        Public Sub New(path As String)
            _className = path
        End Sub
        Public Function GetInstances() As ManagementObjectCollection
            Return New ManagementObjectCollection(Win32Providers.GetInstances(_className))
        End Function
    End Class

    Public Class ManagementObjectCollection
        Implements IEnumerable
        Private ReadOnly _items As List(Of ManagementBaseObject)
        Friend Sub New(items As List(Of ManagementBaseObject))
            _items = items
        End Sub
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function
    End Class

    ''' <summary>Runs a WQL query of the form "SELECT p1,p2 FROM Class [WHERE Prop LIKE 'pattern']".</summary>
    Public Class ManagementObjectSearcher
        Private ReadOnly _query As String
        Public Sub New(queryString As String)
            _query = queryString
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            Dim m As Match = Regex.Match(_query,
                "^\s*SELECT\s+(?<props>.+?)\s+FROM\s+(?<cls>\w+)(\s+WHERE\s+(?<wprop>\w+)\s*LIKE\s*'(?<wval>[^']*)')?\s*$",
                RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not m.Success Then Throw New ManagementException("Invalid query")
            Dim result As New List(Of ManagementBaseObject)
            For Each obj As ManagementBaseObject In Win32Providers.GetInstances(m.Groups("cls").Value)
                If m.Groups("wprop").Success AndAlso Not Matches(obj, m.Groups("wprop").Value, m.Groups("wval").Value) Then Continue For
                result.Add(Project(obj, m.Groups("props").Value))
            Next
            Return New ManagementObjectCollection(result)
        End Function

        Private Shared Function Matches(obj As ManagementBaseObject, prop As String, value As String) As Boolean
            Dim v As Object = obj.Properties(prop).Value
            If v Is Nothing Then Return False
            ' WQL LIKE: % any run of characters, _ any one character, compared without case.
            Dim pattern As String = "^" & Regex.Escape(value).Replace("%", ".*").Replace("_", ".") & "$"
            Return Regex.IsMatch(v.ToString(), pattern, RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        End Function

        ' Keeps only the selected properties, as WMI returns them.
        Private Shared Function Project(obj As ManagementBaseObject, props As String) As ManagementBaseObject
            Dim r As New ManagementObject()
            For Each name As String In props.Split(","c)
                Dim p As PropertyData = obj.Properties(name.Trim())
                r.Properties.Add(New PropertyData(p.Name, p.Value))
            Next
            Return r
        End Function
    End Class

End Namespace
