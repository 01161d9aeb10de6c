Imports System.IO
Imports SilverlightApplication1
Imports Xunit

Public Class Tests
    Private Shared Function Run(ParamArray args As String()) As String
        Dim out As New StringWriter
        ' Captures everything the stub prints, both the grid rows and any Eval script, as the
        ' returned text.
        Console.SetOut(out)
        Plugin.Main(args)
        Return out.ToString
    End Function

    <Fact>
    Public Sub StartWritesElevenRows()
        Dim rows = Enumerable.Range(0, 11).Select(Function(i) i & vbTab & "Name" & i & Environment.NewLine)
        Assert.Equal(String.Concat(rows), Run())
    End Sub

    <Fact>
    Public Sub ClickReportsNothing()
        ' Three clicks, with rows 3 and 10 selected between them, must add nothing to the startup
        ' output.
        Assert.Equal(Run(), Run("click", "3", "click", "10", "click"))
    End Sub
End Class
