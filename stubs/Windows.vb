' Plain stand-in for the Windows runtime that hosts a UWP app, which does not run on these machines.
' It holds only the members the app calls, plus the host's own part: Start, Launch and Suspend.
' InitializeComponent builds the controls named in the class's XAML file; Window.Activate prints
' the element tree, its only screen. No text, style, layout, rendering or input is modelled.
Imports System.Xml.Linq
Imports Windows.ApplicationModel
Imports Windows.ApplicationModel.Activation
Imports Windows.UI.Xaml.Controls

Namespace Windows.ApplicationModel
    Public Class SuspendingDeferral
        Friend Completed As Boolean

        Public Sub Complete()
            Completed = True
        End Sub
    End Class

    Public Class SuspendingOperation
        Friend ReadOnly Deferrals As New List(Of SuspendingDeferral)

        Public Function GetDeferral() As SuspendingDeferral
            GetDeferral = New SuspendingDeferral
            Deferrals.Add(GetDeferral)
        End Function
    End Class

    Public Class SuspendingEventArgs
        Public ReadOnly Property SuspendingOperation As New SuspendingOperation
    End Class
End Namespace

Namespace Windows.ApplicationModel.Activation
    Public Enum ApplicationExecutionState
        NotRunning
        Running
        Terminated
    End Enum

    Public Class LaunchActivatedEventArgs
        Public Property PreviousExecutionState As ApplicationExecutionState
        Public Property Arguments As String
    End Class
End Namespace

Namespace Windows.UI.Xaml
    Public Class ApplicationInitializationCallbackParams
    End Class

    Public Delegate Sub ApplicationInitializationCallback(p As ApplicationInitializationCallbackParams)

    Public Class DebugSettings
        Public Property EnableFrameRateCounter As Boolean
    End Class

    Public Class Application
        Private running As Boolean

        Public Shared ReadOnly Property Current As Application
        Public ReadOnly Property DebugSettings As New DebugSettings
        Public Event Suspending(sender As Object, e As SuspendingEventArgs)

        Public Sub New()
            _Current = Me
        End Sub

        ''' <summary>Starts the app as a launch would: a fresh window, the app, its launch, then its suspension.</summary>
        Public Shared Sub Start(callback As ApplicationInitializationCallback)
            Window.Current = New Window
            callback(New ApplicationInitializationCallbackParams)
            Current.Launch(String.Join(" ", Environment.GetCommandLineArgs().Skip(1)))
            Console.WriteLine(If(Current.Suspend(), "Suspended.", "Suspension still deferred."))
        End Sub

        Public Sub Launch(arguments As String)
            OnLaunched(New LaunchActivatedEventArgs With {.Arguments = arguments,
                .PreviousExecutionState = If(running, ApplicationExecutionState.Running, ApplicationExecutionState.NotRunning)})
            running = True
        End Sub

        ''' <summary>Raises Suspending; True when every deferral taken has been completed.</summary>
        Public Function Suspend() As Boolean
            Dim e As New SuspendingEventArgs
            RaiseEvent Suspending(Me, e)
            Return e.SuspendingOperation.Deferrals.All(Function(d) d.Completed)
        End Function

        Protected Overridable Sub OnLaunched(e As LaunchActivatedEventArgs)
        End Sub

        ''' <summary>App.xaml names no controls, so there is nothing to build.</summary>
        Protected Sub InitializeComponent()
        End Sub
    End Class

    Public Class Window
        Public Shared Property Current As Window
        Public Property Content As UIElement

        Public Sub Activate()
            Print(Content, "")
        End Sub

        Private Shared Sub Print(element As UIElement, indent As String)
            If element Is Nothing Then Return
            Console.WriteLine((indent & element.GetType().Name & " " & element.Name).TrimEnd())
            For Each child In element.Parts
                Print(child, indent & "  ")
            Next
        End Sub
    End Class

    Public Class UIElement
        Public Property Name As String

        Friend Overridable ReadOnly Property Parts As IEnumerable(Of UIElement) = {}
    End Class

    Friend Module Markup
        ''' <summary>Loads the XAML file named after the class from beside the program.</summary>
        Function Load(owner As Object) As XElement
            Return XElement.Load(IO.Path.Combine(AppContext.BaseDirectory, owner.GetType().Name & ".xaml"))
        End Function

        ''' <summary>Creates the control an element names, with its children; Nothing for any other element.</summary>
        Function Build(x As XElement) As UIElement
            Dim type = GetType(Markup).Assembly.GetType("Windows.UI.Xaml.Controls." & x.Name.LocalName)
            If type Is Nothing Then Return Nothing
            Dim element As UIElement = Activator.CreateInstance(type)
            element.Name = x.Attribute(XName.Get("Name", "http://schemas.microsoft.com/winfx/2006/xaml"))?.Value
            TryCast(element, Panel)?.Children.AddRange(From c In x.Elements() Let child = Build(c) Where child IsNot Nothing Select child)
            Return element
        End Function
    End Module
End Namespace

Namespace Windows.UI.Xaml.Navigation
    Public Class NavigationFailedEventArgs
        Public Property SourcePageType As Type
    End Class
End Namespace

Namespace Windows.UI.Xaml.Controls
    Public Class ContentControl
        Inherits UIElement
        Public Property Content As UIElement

        Friend Overrides ReadOnly Property Parts As IEnumerable(Of UIElement)
            Get
                Return {Content}
            End Get
        End Property
    End Class

    Public Class Frame
        Inherits ContentControl
        Public Event NavigationFailed(sender As Object, e As Navigation.NavigationFailedEventArgs)

        ''' <summary>Creates the page; when that fails, raises NavigationFailed and returns False.</summary>
        Public Function Navigate(sourcePageType As Type, parameter As Object) As Boolean
            Try
                Content = Activator.CreateInstance(sourcePageType)
                Return True
            Catch ex As Exception
                RaiseEvent NavigationFailed(Me, New Navigation.NavigationFailedEventArgs With {.SourcePageType = sourcePageType})
                Return False
            End Try
        End Function
    End Class

    Public Class Page
        Inherits ContentControl

        Protected Sub InitializeComponent()
            Content = Markup.Load(Me).Elements().Select(AddressOf Markup.Build).FirstOrDefault(Function(e) e IsNot Nothing)
        End Sub
    End Class

    Public Class Panel
        Inherits UIElement
        Public ReadOnly Property Children As New List(Of UIElement)

        Friend Overrides ReadOnly Property Parts As IEnumerable(Of UIElement)
            Get
                Return Children
            End Get
        End Property
    End Class

    Public Class Grid
        Inherits Panel
    End Class

    Public Class StackPanel
        Inherits Panel
    End Class

    Public Class TextBlock
        Inherits UIElement
    End Class

    Public Class TextBox
        Inherits UIElement
    End Class

    Public Class Button
        Inherits UIElement
    End Class
End Namespace
