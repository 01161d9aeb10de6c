Partial Public Class App
    Public Sub InitializeComponent()
        LoadComponent(Me, New Uri("/SilverlightApplication1;component/App.xaml", UriKind.Relative))
    End Sub
End Class
