' Sets up the application object and its single root frame. The constructor starts Application
' Insights collection of metadata and session data, then loads the XAML components. On each
' launch, the window content is reused if it is already a Frame. Otherwise a new Frame is created,
' given the navigation-failure handler and placed in the window. The frame navigates to MainPage
' with the launch arguments only when it shows no page yet. The window is activated on every
' launch.
Imports System
Imports System.Diagnostics
Imports Windows.ApplicationModel
Imports Windows.ApplicationModel.Activation
Imports Microsoft.ApplicationInsights
Imports Windows.UI.Xaml
Imports Windows.UI.Xaml.Controls
Imports Windows.UI.Xaml.Navigation

''' <summary>
''' アプリケーションの独自の動作を提供します。
''' </summary>
NotInheritable Partial Class App
    Inherits Windows.UI.Xaml.Application

    ''' <summary>
    ''' 単一アプリケーション オブジェクトを初期化します。これは、実行される作成したコードの
    ''' 最初の行であるため、main() または WinMain() と論理的に等価です。
    ''' </summary>
    Public Sub New()
        'Visual Studio のデザイナーでサポートされているため、ここの初期化はすべて
        'InitializeComponent() 呼び出しの対象となります。
        WindowsAppInitializer.InitializeAsync(WindowsCollectors.Metadata Or
              WindowsCollectors.Session)
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' アプリケーションがエンド ユーザーによって通常どおり起動されたときに
    ''' 呼び出されます。他のエントリ ポイントは、アプリケーションが
    ''' ファイルを開くときなど、特定のファイルを開くために
    ''' アプリケーションが起動されたときに使用されます。
    ''' </summary>
    ''' <param name="e">起動要求およびプロセスの詳細を表します。</param>
    Protected Overrides Sub OnLaunched(e As Windows.ApplicationModel.Activation.LaunchActivatedEventArgs)
#If DEBUG Then
        ' Only in debug builds with a debugger attached, the frame-rate overlay is switched off.
        If System.Diagnostics.Debugger.IsAttached Then
            DebugSettings.EnableFrameRateCounter = False
        End If
#End If
        ' TryCast yields Nothing when the content is empty or not a Frame, so a new frame then
        ' replaces whatever was there.
        Dim rootFrame As Frame = TryCast(Window.Current.Content, Frame)

        ' アプリケーションの初期化を繰り返さずに、ウィンドウにコンテンツがすでに入っている場合は、
        ' ウィンドウがアクティブであることだけを確認します
        If rootFrame Is Nothing Then
            ' ナビゲーションのコンテキストとして動作するフレームを作成し、最初のページに移動します
            rootFrame = New Frame()

            AddHandler rootFrame.NavigationFailed, AddressOf OnNavigationFailed

            If e.PreviousExecutionState = ApplicationExecutionState.Terminated Then
                '必要に応じて、中断したアプリケーションの状態を復元する
            End If

            ' フレームを現在のウィンドウに配置する
            Window.Current.Content = rootFrame
        End If

        ' A relaunch into a frame that already shows a page keeps that page and ignores the new
        ' e.Arguments.
        If rootFrame.Content Is Nothing Then
            ' ナビゲーション スタックが復元されない場合は、最初のページに移動し、
            ' 新しいページを作成して必要な情報をそのナビゲーション パラメーターとして
            ' 渡します
            rootFrame.Navigate(GetType(MainPage), e.Arguments)

        End If

        ' 現在のウィンドウがアクティブであることを確認します
        Window.Current.Activate()
    End Sub

    ''' <summary>
    ''' 特定のページへの移動が失敗した場合に呼び出されます
    ''' </summary>
    ''' <param name="sender">移動に失敗したフレーム</param>
    ''' <param name="e">ナビゲーション エラーの詳細</param>
    Private Sub OnNavigationFailed(sender As Object, e As NavigationFailedEventArgs)
        ' Any failed navigation in the root frame becomes an exception naming the target page
        ' type.
        Throw New Exception("Failed to load Page " + e.SourcePageType.FullName)
    End Sub

    ''' <summary>
    ''' 実行が中断されたときに呼び出されます。この時点でアプリケーションが
    ''' 終了されるか、メモリ内容がそのまま維持されたまま再開されるかわかりません。
    ''' </summary>
    ''' <param name="sender">中断要求の発生元。</param>
    ''' <param name="e">中断要求の詳細。</param>
    Private Sub OnSuspending(sender As Object, e As Windows.ApplicationModel.SuspendingEventArgs) Handles Me.Suspending
        ' The deferral is completed at once, so suspension is not held back for any work.
        Dim deferral As SuspendingDeferral = e.SuspendingOperation.GetDeferral
        deferral.Complete()
    End Sub

End Class
