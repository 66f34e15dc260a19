Imports UniversalApp4
Imports Windows.UI.Xaml
Imports Windows.UI.Xaml.Controls
Imports Xunit

' Window.Current is one window for all tests, as on Windows, so they share one class and run in turn.
Public Class AppTests
    <Fact>
    Public Sub LaunchShowsMainPageAndRelaunchKeepsIt()
        Application.Start(Function() New App())
        Dim frame = Assert.IsType(Of Frame)(Window.Current.Content)
        Dim page = Assert.IsType(Of MainPage)(frame.Content)
        ' The second launch runs OnLaunched against the same shared Window.Current. The
        ' Assert.Same checks therefore require a launch that finds existing content to keep that
        ' Frame and page.
        Application.Start(Function() New App())
        Assert.Same(frame, Window.Current.Content)
        Assert.Same(page, frame.Content)
    End Sub

    <Fact>
    Public Sub FlipViewHoldsOnePhotoPerEntryInOrder()
        Application.Start(Function() New App())
        Dim page = CType(CType(Window.Current.Content, Frame).Content, MainPage)
        ' The cast passes only if ItemsSource enumerates as ImageInfo. Equal then compares the
        ' entries pairwise, so the entries must keep their order.
        Dim photos = Assert.IsAssignableFrom(Of IEnumerable(Of ImageInfo))(page.FlipView1.ItemsSource)
        Assert.Equal({"ms-appx:///Image/photo1.png 朝の海", "ms-appx:///Image/photo2.png 夕暮れの山"},
                     photos.Select(Function(p) p.画像名 & " " & p.説明))
    End Sub

    <Fact>
    Public Sub NavigatingToNonPageThrows()
        Application.Start(Function() New App())
        Dim frame = CType(Window.Current.Content, Frame)
        ' The stub Frame only raises NavigationFailed and returns False. The exception must
        ' therefore come from the app's handler. Throws(Of Exception) matches only the exact type
        ' Exception, not a subclass.
        Dim e = Assert.Throws(Of Exception)(Function() frame.Navigate(GetType(String), Nothing))
        Assert.Equal("Failed to load Page System.String", e.Message)
    End Sub

    <Fact>
    Public Sub AppCompletesSuspendingDeferral()
        Dim app As App = Nothing
        Application.Start(Function()
                              app = New App()
                              Return app
                          End Function)
        ' Start has already suspended the app once. This call raises Suspending again with fresh
        ' args, and it returns True only if every deferral taken in that raise was completed.
        Assert.True(app.Suspend())
    End Sub
End Class
