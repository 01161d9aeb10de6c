' Fills the page's data context with eleven MyObject items. When the button is clicked, it reads
' the ID of the row selected in RadGridView1.
Imports System.Windows
Imports System.Windows.Controls
Imports Telerik.Windows.Controls
Partial Public Class MainPage
    Inherits UserControl

    Public Sub New()
        InitializeComponent()
        Dim objects As New List(Of MyObject)

        ' The bounds 0 To 10 are inclusive, giving eleven items named Name0 through Name10.
        For i As Integer = 0 To 10
            Dim O As New MyObject
            O.ID = i
            O.Name = String.Format("Name{0}", i)
            objects.Add(O)
        Next

        Me.DataContext = objects
    End Sub

    Private Sub Button_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        ' Expects a selected row of type MyObject; with no selection, it does nothing.
        If RadGridView1.SelectedItem Is Nothing Then Exit Sub
        ' This cast throws if the selected item is not a MyObject; the reflection line below
        ' instead looks up a property named ID on whatever type is selected.
        Dim lID As Integer = CType(RadGridView1.SelectedItem, MyObject).ID

        'better (use with any class!)
        Dim objectID = RadGridView1.SelectedItem.GetType.GetProperty("ID").GetValue(RadGridView1.SelectedItem, Nothing)
    End Sub

    Public Class MyObject
        Property ID As Integer
        Property Name As String
    End Class


End Class
