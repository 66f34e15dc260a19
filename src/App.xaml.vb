' Sets up the app at startup: it starts Application Insights telemetry, then on a normal launch
' makes sure the window holds a root Frame, shows MainPage in it and activates the window.
' Navigation failures in that frame become exceptions, and suspension is acknowledged at once
' through a deferral.
Imports Microsoft.ApplicationInsights
Imports Windows.ApplicationModel
Imports Windows.ApplicationModel.Activation
Imports Windows.Foundation
Imports Windows.UI.Xaml
Imports Windows.UI.Xaml.Controls
Imports Windows.UI.Xaml.Navigation

''' <summary>
''' 既定の Application クラスを補完するアプリケーション固有の動作を提供します。
''' </summary>
NotInheritable Class App
    Inherits Application

    ''' <summary>
    ''' アプリケーション オブジェクトを初期化します。これが、実行される作成したコードの
    ''' 最初の行であり、main() または WinMain() と論理的に等価です。
    ''' </summary>
    Public Sub New()
        ' The returned task is not awaited, so InitializeComponent runs without waiting for
        ' telemetry setup to finish.
        WindowsAppInitializer.InitializeAsync(WindowsCollectors.Metadata Or WindowsCollectors.PageView)
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' アプリケーションがエンド ユーザーによって通常の方法で起動されたときに呼び出されます。
    ''' 他のエントリ ポイントは、アプリケーションが特定のファイルを開くために起動されたときに使用されます。
    ''' </summary>
    ''' <param name="e">起動要求とプロセスの詳細を表示します。</param>
    Protected Overrides Sub OnLaunched(ByVal e As LaunchActivatedEventArgs)
#If DEBUG Then
        ' This setting only applies in DEBUG builds and only when a debugger is attached.
        If Debugger.IsAttached Then
            ' この値を変更してフレーム レート カウンターを表示します
            Me.DebugSettings.EnableFrameRateCounter = False
        End If
#End If

        ' The frame is reused if the window already has one, so a repeated launch does not rebuild
        ' the navigation context.
        Dim rootFrame As Frame = TryCast(Window.Current.Content, Frame)

        ' ウィンドウでアプリケーションの初期化を繰り返さないでください。ウィンドウがアクティブであることを確認するだけです
        If rootFrame Is Nothing Then
            ' ナビゲーション コンテキストとして機能するフレームを作成し、最初のページに移動します
            rootFrame = New Frame()

            ' Any failed navigation in this frame goes to OnNavigationFailed, which throws.
            AddHandler rootFrame.NavigationFailed, AddressOf OnNavigationFailed

            If e.PreviousExecutionState = ApplicationExecutionState.Terminated Then
            End If

            ' フレームを現在のウィンドウに配置します
            Window.Current.Content = rootFrame
        End If

        ' MainPage is created only when the frame is empty, with e.Arguments as its navigation
        ' parameter, so a relaunch keeps the current page.
        If rootFrame.Content Is Nothing Then
            ' 移動のパラメーターが使用可能な場合は、それを渡し、それが登録されるページを構成します
            rootFrame.Navigate(GetType(MainPage), e.Arguments)
        End If

        ' 現在のウィンドウがアクティブになっていることを確認します
        Window.Current.Activate()
    End Sub

    ''' <summary>
    ''' 特定のページへの移動に失敗した場合に呼び出されます
    ''' </summary>
    ''' <param name="sender">移動に失敗したフレーム</param>
    ''' <param name="e">ナビゲーション エラーの詳細</param>
    Private Sub OnNavigationFailed(ByVal sender As Object, ByVal e As NavigationFailedEventArgs)
        ' The failure becomes an exception that names the page type's full name.
        Throw New Exception("Failed to load Page " + e.SourcePageType.FullName)
    End Sub


    ''' <summary>
    ''' アプリケーションの実行が中断されたときに呼び出されます。
    ''' </summary>
    ''' <param name="sender">中断リクエストの送信元です。</param>
    ''' <param name="e">中断リクエストの詳細。</param>
    Private Sub OnSuspending(ByVal sender As Object, ByVal e As SuspendingEventArgs) Handles Me.Suspending
        ' The deferral is completed right after it is taken, so suspension goes ahead without
        ' waiting on any saved state.
        Dim deferral As SuspendingDeferral = e.SuspendingOperation.GetDeferral()
        deferral.Complete()
    End Sub
End Class
