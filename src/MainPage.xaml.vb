' Shows images in a FlipView: each navigation to the page reads an XML file, turns every 情報
' element into an ImageInfo and binds the list to the FlipView.
Imports System.Collections.Generic
Imports System.Linq
Imports Windows.Foundation
Imports Windows.Foundation.Collections
Imports Windows.UI.Xaml
Imports Windows.UI.Xaml.Controls
Imports Windows.UI.Xaml.Controls.Primitives
Imports Windows.UI.Xaml.Data
Imports Windows.UI.Xaml.Input
Imports Windows.UI.Xaml.Media
Imports Windows.UI.Xaml.Navigation


Public Class ImageInfo
    Property 画像名 As String
    Property 説明 As String
End Class

''' <summary>
''' それら自体で使用できる空白ページまたはフレーム内に移動できる空白ページ。
''' </summary>
Public NotInheritable Class MainPage
    Inherits Page



    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub OnNavigatedTo(e As NavigationEventArgs)
        Dim doc As XElement = XElement.Load("photo_etc.xml")
        Dim list = New List(Of ImageInfo)
        'データ作成
        For Each item In doc.Descendants("情報")
            list.Add(New ImageInfo() With {
                .画像名 = "ms-appx:///Image/" & item.Element("画像名").Value,
                .説明 = item.Element("説明")
                     })
        Next
        ' A new list replaces the items on every navigation.
        FlipView1.ItemsSource = list
        Call MyBase.OnNavigatedTo(e)
    End Sub

End Class
