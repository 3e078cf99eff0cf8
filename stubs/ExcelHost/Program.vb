' The stand-in host for Excel: starts the window (HostForm) that loads the add-in; errors are shown, never fatal.
Imports System.Windows.Forms

Namespace ExcelHost

    Public Module Program

        <STAThread>
        Public Sub Main()
            Application.EnableVisualStyles()
            Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
            AddHandler Application.ThreadException, Sub(s, e) HostForm.ShowError(e.Exception)
            Application.Run(New HostForm())
        End Sub

    End Module

End Namespace
