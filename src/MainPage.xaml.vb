' Page class that only loads its XAML-declared content when constructed.
Imports Windows.UI.Xaml.Controls

Public NotInheritable Class MainPage
    Inherits Page

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
