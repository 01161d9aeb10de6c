' Starts the application by showing MainPage as the root visual, and reports unhandled exceptions
' to the hosting browser page when no debugger is attached. Such exceptions are marked handled so
' the application keeps running. ReportErrorToDOM is then queued on the dispatcher and raises the
' message and stack trace as a JavaScript error.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Ink
Imports System.Windows.Media.Animation

Partial Public Class App
    Inherits Application

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Application_Startup(ByVal o As Object, ByVal e As StartupEventArgs) Handles Me.Startup
        ' Display the main page of the application.
        RootVisual = New MainPage()

    End Sub
    Private Sub Application_Exit(ByVal o As Object, ByVal e As EventArgs) Handles Me.Exit

    End Sub
    Private Sub Application_UnhandledException(ByVal sender As Object, ByVal e As ApplicationUnhandledExceptionEventArgs) Handles Me.UnhandledException
        If Not Diagnostics.Debugger.IsAttached Then
            ' Note: This will allow the application to continue running after an exception has been thrown
            ' but not handled. 
            e.Handled = True
            ' BeginInvoke runs the report after this handler returns rather than inside it.
            Deployment.Current.Dispatcher.BeginInvoke(New Action(Of ApplicationUnhandledExceptionEventArgs)(AddressOf ReportErrorToDOM), e)
        End If
    End Sub
    Private Sub ReportErrorToDOM(ByVal e As ApplicationUnhandledExceptionEventArgs)
        Try
            Dim errorMsg As String = e.ExceptionObject.Message + e.ExceptionObject.StackTrace
            ' Double quotes become single quotes and CRLF becomes the two characters \n, so the
            ' text cannot close the script's string literal or split its line.
            errorMsg = errorMsg.Replace(ControlChars.Quote, "'"c).Replace(ControlChars.CrLf, "\n")

            ' The empty Catch swallows any exception raised while building or evaluating the
            ' script.
            System.Windows.Browser.HtmlPage.Window.Eval("throw new Error(""Unhandled Error in Silverlight Application " + errorMsg + """);")
        Catch
        End Try
    End Sub

End Class
