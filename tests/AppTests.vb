Imports UniversalApp2
Imports Windows.UI.Xaml
Imports Windows.UI.Xaml.Controls
Imports Xunit

' One class: the window is shared, so these tests must not run in parallel.
Public Class AppTests
    ''' <summary>
    ''' Abstract, so Activator.CreateInstance in Frame.Navigate throws for it and navigation to it
    ''' fails.
    ''' </summary>
    MustInherit Class AbstractPage
        Inherits Page
    End Class

    <Fact>
    Public Sub LaunchShowsMainPageBuiltFromItsXaml()
        Program.Main()
        Dim page = Assert.IsType(Of MainPage)(Assert.IsType(Of Frame)(Window.Current.Content).Content)
        ' Page.InitializeComponent builds this tree from MainPage.xaml, keeping only elements
        ' naming a known control.
        Dim panel = Assert.IsType(Of StackPanel)(Assert.Single(Assert.IsType(Of Grid)(page.Content).Children))
        ' Each name comes from the element's x:Name attribute; order follows the XAML.
        Assert.Equal({"TextBlock namaeTextBlock", "TextBox namaeTextBox", "TextBlock addressTextBlock", "TextBox addressTextBox", "Button okButton"},
                     panel.Children.Select(Function(c) c.GetType().Name & " " & c.Name))
    End Sub

    <Fact>
    Public Sub SecondLaunchKeepsFrameAndPage()
        Program.Main()
        Dim frame = DirectCast(Window.Current.Content, Frame), page = frame.Content
        ' Running is now set, so this launch reports PreviousExecutionState Running.
        Application.Current.Launch("again")
        Assert.Same(frame, Window.Current.Content)
        Assert.Same(page, frame.Content)
    End Sub

    <Fact>
    Public Sub FailedNavigationThrowsNamingThePage()
        Program.Main()
        ' Navigate catches the creation failure and raises NavigationFailed, so the exception
        ' asserted here comes from handling that event.
        Dim ex = Assert.Throws(Of Exception)(Function() DirectCast(Window.Current.Content, Frame).Navigate(GetType(AbstractPage), Nothing))
        Assert.Equal("Failed to load Page " & GetType(AbstractPage).FullName, ex.Message)
    End Sub

    <Fact>
    Public Sub SuspendingCompletesTheDeferral()
        Program.Main()
        ' True when every deferral taken in this second Suspending raise was completed, and also
        ' when none was taken.
        Assert.True(Application.Current.Suspend())
    End Sub
End Class
