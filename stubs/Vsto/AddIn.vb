' Stand-in for Microsoft.Office.Tools (VSTO add-in base and task panes): the AddIn base class that
' ThisAddIn.Designer.vb overrides, driven by a host program through HostStartup/HostShutdown, and the
' CustomTaskPane collection the designer creates.
Imports Microsoft.Office.Tools.Ribbon

Namespace Microsoft.Office.Tools

    ''' <summary>
    ''' The add-in base. The host creates the add-in (parameterless constructor) and calls
    ''' HostStartup(excelApplication): Initialize, CreateRibbonObjects, InitializeDataBindings,
    ''' FinishInitialization (which raises Startup through OnStartup). HostShutdown raises Shutdown
    ''' through OnShutdown.
    ''' </summary>
    Public Class AddIn

        Private _hostApplication As Object
        Private _ribbons As OfficeRibbon() = New OfficeRibbon() {}

        Public Event Startup As EventHandler
        Public Event Shutdown As EventHandler

        Public Sub New()
        End Sub

        ''' <summary>Loads the add-in into the host, as the VSTO runtime does when Excel starts.</summary>
        Public Sub HostStartup(application As Object)
            _hostApplication = application
            Initialize()
            Dim created As OfficeRibbon() = CreateRibbonObjects()
            _ribbons = If(created, New OfficeRibbon() {})
            RibbonReadOnlyCollection.RegisterRibbons(_ribbons)
            InitializeDataBindings()
            FinishInitialization()
        End Sub

        ''' <summary>Unloads the add-in, as the VSTO runtime does when Excel closes.</summary>
        Public Sub HostShutdown()
            OnShutdown()
        End Sub

        ''' <summary>The ribbons that CreateRibbonObjects gave at HostStartup.</summary>
        Public ReadOnly Property Ribbons As OfficeRibbon()
            Get
                Return _ribbons
            End Get
        End Property

        Protected Overridable Function CreateRibbonObjects() As OfficeRibbon()
            Return New OfficeRibbon() {}
        End Function

        Protected Overridable Sub Initialize()
        End Sub

        Protected Overridable Sub InitializeDataBindings()
        End Sub

        Protected Overridable Sub FinishInitialization()
            OnStartup()
        End Sub

        Protected Overridable Sub OnStartup()
            RaiseEvent Startup(Me, EventArgs.Empty)
        End Sub

        Protected Overridable Sub OnShutdown()
            RaiseEvent Shutdown(Me, EventArgs.Empty)
        End Sub

        Protected Sub BeginInit()
        End Sub

        Protected Sub EndInit()
        End Sub

        ''' <summary>The host's object named by primaryCookie; this host has one, its "Application".</summary>
        Protected Function GetHostItem(Of T)(primaryType As Type, primaryCookie As String) As T
            If Not String.Equals(primaryCookie, "Application", StringComparison.Ordinal) Then
                Throw New ArgumentException("The host has no item named " & primaryCookie, NameOf(primaryCookie))
            End If
            If _hostApplication IsNot Nothing AndAlso Not primaryType.IsInstanceOfType(_hostApplication) Then
                Throw New InvalidCastException("The host application is not a " & primaryType.FullName)
            End If
            Return CType(_hostApplication, T)
        End Function

        ''' <summary>The cached-data host: this host keeps no data cache in documents, so there is none.</summary>
        Protected ReadOnly Property DataHost As Object
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>The host's item provider and service context: this host supplies none.</summary>
        Protected ReadOnly Property ItemProvider As Object
            Get
                Return Nothing
            End Get
        End Property

        Protected ReadOnly Property HostContext As Object
            Get
                Return Nothing
            End Get
        End Property

    End Class

    Public Class CustomTaskPane
        Public Property Visible As Boolean
    End Class

    Public Class CustomTaskPaneCollection
        Implements IDisposable

        ' The add-in adds no panes (it never calls Add), so the collection holds none.
        Public Sub New(itemProvider As Object, hostContext As Object, primaryCookie As String, container As Object, identifier As String)
        End Sub

        Public Sub BeginInit()
        End Sub

        Public Sub EndInit()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
