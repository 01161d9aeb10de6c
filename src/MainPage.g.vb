Partial Public Class MainPage
    Friend RadGridView1 As Telerik.Windows.Controls.RadGridView

    Public Sub InitializeComponent()
        System.Windows.Application.LoadComponent(Me, New Uri("/SilverlightApplication1;component/MainPage.xaml", UriKind.Relative))
    End Sub
End Class
