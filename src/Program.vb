''' <summary>
''' Entry point: hands Application.Start a callback that constructs App, which Start then launches
''' and suspends.
''' </summary>
Public Module Program
    Sub Main()
        Windows.UI.Xaml.Application.Start(Function(p) New App())
    End Sub
End Module
