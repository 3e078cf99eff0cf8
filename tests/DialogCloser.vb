Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' While a test runs, closes every modal form (message boxes included) that the code under test
''' opens on the test's thread, and records what was shown, so a test never hangs on a dialog and
''' can assert on the message. A second, thread-pool timer closes any dialog that is still open
''' after a few seconds, as a guard against a hang.
''' </summary>
Friend NotInheritable Class DialogCloser
    Implements IDisposable

    Friend Class Shown
        Public FormType As String
        Public Caption As String
        Public Text As String
    End Class

    Public ReadOnly Dialogs As New List(Of Shown)
    Private ReadOnly _timer As New Timer With {.Interval = 50}
    Private ReadOnly _guard As System.Threading.Timer
    Private ReadOnly _seen As New Dictionary(Of Form, DateTime)

    Public Sub New()
        AddHandler _timer.Tick, Sub() CloseModalForms()
        _timer.Start()
        _guard = New System.Threading.Timer(Sub() CloseStuckForms(), Nothing, 1000, 1000)
    End Sub

    ''' <summary>The texts of the message boxes shown, in order.</summary>
    Public ReadOnly Property Messages As List(Of String)
        Get
            SyncLock Dialogs
                Return Dialogs.Where(Function(d) d.Text IsNot Nothing).Select(Function(d) d.Text).ToList()
            End SyncLock
        End Get
    End Property

    Private Sub CloseModalForms()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.Modal AndAlso f.Visible Then Record(f) : f.Close()
        Next
    End Sub

    Private Sub CloseStuckForms()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Modal OrElse Not f.IsHandleCreated Then Continue For
            SyncLock _seen
                If Not _seen.ContainsKey(f) Then _seen(f) = DateTime.Now : Continue For
                If (DateTime.Now - _seen(f)).TotalSeconds < 3 Then Continue For
            End SyncLock
            Record(f)
            f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
        Next
    End Sub

    Private Sub Record(f As Form)
        ' Mono's message box keeps its text in a private field; other forms are known by type.
        Dim textField As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
        SyncLock Dialogs
            Dialogs.Add(New Shown With {.FormType = f.GetType().Name, .Caption = f.Text,
                        .Text = If(textField Is Nothing, Nothing, CStr(textField.GetValue(f)))})
        End SyncLock
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Stop()
        _timer.Dispose()
        _guard.Dispose()
    End Sub
End Class
