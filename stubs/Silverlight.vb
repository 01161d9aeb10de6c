' Stand-in for Silverlight (the browser plug-in and its runtime) and Telerik's RadGridView:
' only the members this application calls.
Imports System.Reflection

Public Module Plugin
    Public Sub Main(args As String())
        Call New App().Run(args)
    End Sub
End Module

Namespace Global.System.Windows
    Public Class StartupEventArgs
    End Class

    Public Class ApplicationUnhandledExceptionEventArgs
        Public ExceptionObject As Exception
        Public Handled As Boolean
    End Class

    Public Class RoutedEventArgs
    End Class

    Public Class FrameworkElement
        Public DataContext As Object
    End Class

    Public Class Dispatcher
        Friend Queue As New Queue(Of Action)

        Public Sub BeginInvoke(d As [Delegate], ParamArray args As Object())
            ' Silverlight's BeginInvoke returns a DispatcherOperation and runs the delegate on the
            ' UI thread. This stub returns nothing and only queues the delegate, and Run drains
            ' the queue after each click.
            Queue.Enqueue(Sub() d.DynamicInvoke(args))
        End Sub
    End Class

    Public Class Deployment
        Public Shared Current As New Deployment
        Public Dispatcher As New Dispatcher
    End Class

    Public Class Application
        Public RootVisual As Object
        Public Event Startup As EventHandler(Of StartupEventArgs)
        Public Event [Exit] As EventHandler
        Public Event UnhandledException As EventHandler(Of ApplicationUnhandledExceptionEventArgs)

        ' Property elements and layout attributes are skipped: nothing is drawn.
        Public Shared Sub LoadComponent(component As Object, resourceLocator As Uri)
            Dim t = component.GetType, parts = resourceLocator.OriginalString.Split(";component/")
            Dim page = TryCast(component, Controls.UserControl)
            Dim root = XElement.Load(t.Assembly.GetManifestResourceStream(parts(0).Substring(1) & "." & parts(1)))
            For Each x In root.DescendantsAndSelf.Where(Function(d) Not d.AncestorsAndSelf.Any(Function(a) a.Name.LocalName.Contains(".")))
                Dim el = component, ns = x.Name.NamespaceName
                If x IsNot root Then
                    ns = If(ns.StartsWith("clr-namespace:"), ns.Substring(14).Split(";"c)(0), "System.Windows.Controls")
                    el = Activator.CreateInstance(t.Assembly.GetType(ns & "." & x.Name.LocalName))
                    page.Elements.Add(el)
                End If
                For Each a In x.Attributes
                    Dim n = a.Name.LocalName, ev = el.GetType.GetEvent(n)
                    If n = "Name" Then
                        t.GetField(a.Value, BindingFlags.NonPublic Or BindingFlags.Instance)?.SetValue(component, el)
                    ElseIf a.Value = "{Binding}" Then
                        page.Bindings.Add(Sub(context) CallByName(el, n, CallType.Let, context))
                    ElseIf ev IsNot Nothing Then
                        ev.AddEventHandler(el, [Delegate].CreateDelegate(ev.EventHandlerType, component, a.Value))
                    End If
                Next
            Next
        End Sub

        ' The plug-in: each argument is a user action.
        Friend Sub Run(args As String())
            RaiseEvent Startup(Me, New StartupEventArgs)
            Dim page As Controls.UserControl = RootVisual
            page.Bindings.ForEach(Sub(b) b(page.DataContext))
            Dim grid = page.Elements.OfType(Of Telerik.Windows.Controls.RadGridView).First
            For Each row In grid.ItemsSource
                Console.WriteLine(String.Join(vbTab, row.GetType.GetProperties.Select(Function(p) p.GetValue(row))))
            Next
            For Each action In args
                If action <> "click" Then
                    grid.SelectedItem = grid.ItemsSource(CInt(action))
                    Continue For
                End If
                Try
                    page.Elements.OfType(Of Controls.Button).First.OnClick()
                Catch ex As Exception
                    Dim e As New ApplicationUnhandledExceptionEventArgs With {.ExceptionObject = ex}
                    RaiseEvent UnhandledException(Me, e)
                    If Not e.Handled Then Throw
                End Try
                Dim queue = Deployment.Current.Dispatcher.Queue
                While queue.Count > 0
                    queue.Dequeue()()
                End While
            Next
            RaiseEvent [Exit](Me, EventArgs.Empty)
        End Sub
    End Class
End Namespace

Namespace Global.System.Windows.Controls
    Public Class UserControl
        Inherits FrameworkElement
        Friend Elements As New List(Of Object), Bindings As New List(Of Action(Of Object))
    End Class

    Public Class Grid
    End Class

    Public Class Button
        Public Event Click As EventHandler(Of RoutedEventArgs)

        Friend Sub OnClick()
            RaiseEvent Click(Me, New RoutedEventArgs)
        End Sub
    End Class
End Namespace

Namespace Global.System.Windows.Browser
    Public Class HtmlPage
        Public Shared Window As New HtmlWindow
    End Class

    Public Class HtmlWindow
        Public Sub Eval(code As String)
            ' Unlike Silverlight, where Eval runs the script in the browser and returns its
            ' result, this stub only prints the script text and returns nothing.
            Console.WriteLine(code)
        End Sub
    End Class
End Namespace

Namespace Global.Telerik.Windows.Controls
    Public Class RadGridView
        Public ItemsSource As Object
        ''' <summary>
        ''' This is a plain field here, so setting it raises no SelectionChanged event, unlike
        ''' Telerik's RadGridView property.
        ''' </summary>
        Public SelectedItem As Object
    End Class
End Namespace
