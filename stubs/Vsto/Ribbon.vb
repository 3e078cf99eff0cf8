' Stand-in for Microsoft.Office.Tools.Ribbon (VSTO 3 "OfficeRibbon" model): the ribbon, its tabs, groups and
' controls holding what the ribbon designer sets, raising Click / ButtonClick / SelectionChanged when the host
' program calls their Perform* methods, and the registry behind RibbonReadOnlyCollection.GetRibbon(Of T).
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Tools.Ribbon

#Region "Ribbon"

    ''' <summary>A ribbon: its tabs and its Office-menu items, built by the designer's InitializeComponent.</summary>
    Public Class OfficeRibbon
        Inherits Component

        Private ReadOnly _tabs As New RibbonTabCollection()
        Private ReadOnly _officeMenu As New RibbonOfficeMenu()
        Private ReadOnly _ribbonUI As OfficeRibbonUI

        ''' <summary>Raised when the add-in invalidates the ribbon through RibbonUI, so the host redraws it.</summary>
        Public Event Invalidated As EventHandler

        Public Sub New()
            _ribbonUI = New OfficeRibbonUI(Me)
        End Sub

        Public Property Name As String
        Public Property RibbonType As String

        Public ReadOnly Property Tabs As RibbonTabCollection
            Get
                Return _tabs
            End Get
        End Property

        Public ReadOnly Property OfficeMenu As RibbonOfficeMenu
            Get
                Return _officeMenu
            End Get
        End Property

        ''' <summary>The ribbon itself.</summary>
        Public ReadOnly Property Ribbon As OfficeRibbon
            Get
                Return Me
            End Get
        End Property

        ''' <summary>Office's IRibbonUI for this ribbon: Invalidate / InvalidateControl.</summary>
        Public ReadOnly Property RibbonUI As IRibbonUI
            Get
                Return _ribbonUI
            End Get
        End Property

        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(performLayout As Boolean)
        End Sub

        Friend Sub RaiseInvalidated()
            RaiseEvent Invalidated(Me, EventArgs.Empty)
        End Sub

        Private NotInheritable Class OfficeRibbonUI
            Implements IRibbonUI
            Private ReadOnly _owner As OfficeRibbon
            Friend Sub New(owner As OfficeRibbon)
                _owner = owner
            End Sub
            Public Sub Invalidate() Implements IRibbonUI.Invalidate
                _owner.RaiseInvalidated()
            End Sub
            Public Sub InvalidateControl(ControlID As String) Implements IRibbonUI.InvalidateControl
                _owner.RaiseInvalidated()
            End Sub
        End Class
    End Class

    ''' <summary>The ribbons the add-in created (AddIn.HostStartup fills it); GetRibbon(Of T) finds one by type.</summary>
    Public Class RibbonReadOnlyCollection
        Private Shared _ribbons As OfficeRibbon() = New OfficeRibbon() {}

        Public Sub New()
        End Sub

        Friend Shared Sub RegisterRibbons(ribbons As OfficeRibbon())
            _ribbons = ribbons
        End Sub

        Public Function GetRibbon(Of T As OfficeRibbon)() As T
            For Each r As OfficeRibbon In _ribbons
                If TypeOf r Is T Then Return DirectCast(r, T)
            Next
            Return Nothing
        End Function
    End Class

    Public Class RibbonOfficeMenu
        Private ReadOnly _items As New RibbonControlCollection()
        Public ReadOnly Property Items As RibbonControlCollection
            Get
                Return _items
            End Get
        End Property
    End Class

#End Region

#Region "Collections"

    Public Class RibbonTabCollection
        Inherits Collection(Of RibbonTab)
    End Class

    Public Class RibbonGroupCollection
        Inherits Collection(Of RibbonGroup)
    End Class

    Public Class RibbonControlCollection
        Inherits Collection(Of RibbonControl)
    End Class

    Public Class RibbonButtonCollection
        Inherits Collection(Of RibbonButton)
    End Class

    Public Class RibbonDropDownItemCollection
        Inherits Collection(Of RibbonDropDownItem)
    End Class

#End Region

#Region "Tabs and groups"

    ''' <summary>What every ribbon part has: a name and a tag.</summary>
    Public MustInherit Class RibbonComponent
        Inherits Component
        Public Property Name As String
        Public Property Tag As Object
    End Class

    Public Class RibbonTab
        Inherits RibbonComponent
        Private ReadOnly _groups As New RibbonGroupCollection()
        Public Property Label As String
        Public Property Visible As Boolean = True
        Public ReadOnly Property Groups As RibbonGroupCollection
            Get
                Return _groups
            End Get
        End Property
        Public Sub SuspendLayout()
        End Sub
        Public Sub ResumeLayout(performLayout As Boolean)
        End Sub
        Public Sub PerformLayout()
        End Sub
    End Class

    Public Class RibbonGroup
        Inherits RibbonComponent
        Private ReadOnly _items As New RibbonControlCollection()
        Public Property Label As String
        Public Property Visible As Boolean = True
        Public ReadOnly Property Items As RibbonControlCollection
            Get
                Return _items
            End Get
        End Property
        Public Sub SuspendLayout()
        End Sub
        Public Sub ResumeLayout(performLayout As Boolean)
        End Sub
        Public Sub PerformLayout()
        End Sub
    End Class

#End Region

#Region "Controls"

    ''' <summary>A control in a group or menu: label, visibility and enabled state.</summary>
    Public MustInherit Class RibbonControl
        Inherits RibbonComponent
        Public Property Label As String
        Public Property Visible As Boolean = True
        Public Property Enabled As Boolean = True
    End Class

    Public Class RibbonControlEventArgs
        Inherits EventArgs
        Private ReadOnly _control As RibbonControl
        Public Sub New(control As RibbonControl)
            _control = control
        End Sub
        ''' <summary>The control the user acted on.</summary>
        Public ReadOnly Property Control As RibbonControl
            Get
                Return _control
            End Get
        End Property
    End Class

    Public Class RibbonUIEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>Where an Office-menu item goes among Office's own items.</summary>
    Public NotInheritable Class RibbonPosition
        Private Sub New()
        End Sub
        Public Shared Function AfterOfficeId(officeId As String) As RibbonPosition
            Return New RibbonPosition()
        End Function
    End Class

    Public Class RibbonButton
        Inherits RibbonControl
        Public Property OfficeImageId As String
        Public Property ShowImage As Boolean
        Public Property ScreenTip As String
        Public Property SuperTip As String
        Public Property ControlSize As RibbonControlSize = RibbonControlSize.RibbonControlSizeRegular
        Public Property Position As RibbonPosition

        Public Event Click As EventHandler(Of RibbonControlEventArgs)

        ''' <summary>The user clicks the button.</summary>
        Public Sub PerformClick()
            RaiseEvent Click(Me, New RibbonControlEventArgs(Me))
        End Sub
    End Class

    Public Class RibbonCheckBox
        Inherits RibbonControl
        Public Property Checked As Boolean

        Public Event Click As EventHandler(Of RibbonControlEventArgs)

        ''' <summary>The user clicks the box: Checked toggles, then Click is raised, as in Office.</summary>
        Public Sub PerformClick()
            Checked = Not Checked
            RaiseEvent Click(Me, New RibbonControlEventArgs(Me))
        End Sub
    End Class

    ''' <summary>A gallery: clicking one of its Buttons raises the button's Click, then ButtonClick.</summary>
    Public Class RibbonGallery
        Inherits RibbonControl
        Private ReadOnly _buttons As New RibbonButtonCollection()
        Public Property OfficeImageId As String
        Public Property ShowImage As Boolean
        Public Property ControlSize As RibbonControlSize = RibbonControlSize.RibbonControlSizeRegular
        Public ReadOnly Property Buttons As RibbonButtonCollection
            Get
                Return _buttons
            End Get
        End Property

        Public Event Click As EventHandler(Of RibbonControlEventArgs)
        Public Event ButtonClick As EventHandler(Of RibbonControlEventArgs)

        ''' <summary>
        ''' The user clicks one of the gallery's buttons: the button's Click, then ButtonClick, both with that
        ''' button as sender and as the event's Control.
        ''' </summary>
        Public Sub PerformButtonClick(button As RibbonButton)
            If Not _buttons.Contains(button) Then Throw New ArgumentException("The button is not in this gallery.", NameOf(button))
            button.PerformClick()
            RaiseEvent ButtonClick(button, New RibbonControlEventArgs(button))
        End Sub
    End Class

    Public Class RibbonDropDownItem
        Inherits RibbonComponent
        Public Property Label As String
    End Class

    Public Class RibbonDropDown
        Inherits RibbonControl
        Private ReadOnly _items As New RibbonDropDownItemCollection()
        Public Property ShowLabel As Boolean = True
        Public Property SizeString As String
        Public ReadOnly Property Items As RibbonDropDownItemCollection
            Get
                Return _items
            End Get
        End Property

        Private _selectedItem As RibbonDropDownItem

        ''' <summary>The selected item (Nothing once it is no longer among Items); setting it from code raises no event, as in Office.</summary>
        Public Property SelectedItem As RibbonDropDownItem
            Get
                If _selectedItem IsNot Nothing AndAlso Not _items.Contains(_selectedItem) Then Return Nothing
                Return _selectedItem
            End Get
            Set(value As RibbonDropDownItem)
                _selectedItem = value
            End Set
        End Property

        Public Event SelectionChanged As EventHandler(Of RibbonControlEventArgs)

        ''' <summary>The user picks an item: it becomes SelectedItem, then SelectionChanged is raised.</summary>
        Public Sub PerformSelectionChanged(item As RibbonDropDownItem)
            If item IsNot Nothing AndAlso Not _items.Contains(item) Then Throw New ArgumentException("The item is not in this drop-down.", NameOf(item))
            SelectedItem = item
            RaiseEvent SelectionChanged(Me, New RibbonControlEventArgs(Me))
        End Sub
    End Class

    Public Class RibbonLabel
        Inherits RibbonControl
    End Class

    Public Class RibbonSeparator
        Inherits RibbonControl
    End Class

#End Region

End Namespace
