' A plain stand-in for the UWP host (Windows.UI.Xaml and the Windows app model) and for the
' Application Insights collectors for Windows apps, neither of which exists here: it starts,
' launches and suspends the app, loads its .xaml and prints the window's content as text.
Imports System.IO
Imports System.Reflection
Imports Windows.ApplicationModel
Imports Windows.ApplicationModel.Activation
Imports Windows.UI.Xaml.Controls
Imports Windows.UI.Xaml.Navigation

Namespace Windows.UI.Xaml
    Public Class Application
        Public Event Suspending As EventHandler(Of SuspendingEventArgs)
        Public ReadOnly Property DebugSettings As New DebugSettings()

        ''' <summary>
        ''' Start returns after the app has launched and been suspended once, unlike UWP, where
        ''' Application.Start runs the app's message loop and does not return until the app exits.
        ''' </summary>
        Public Shared Sub Start(callback As Func(Of Application))
            ' The app's folder stands for the package folder that Windows makes current.
            Directory.SetCurrentDirectory(AppContext.BaseDirectory)
            Dim app = callback()
            app.OnLaunched(New LaunchActivatedEventArgs With {
                .Arguments = String.Join(" ", Environment.GetCommandLineArgs().Skip(1)),
                .PreviousExecutionState = ApplicationExecutionState.NotRunning})
            ' The window closes.
            app.Suspend()
        End Sub

        Protected Overridable Sub OnLaunched(args As LaunchActivatedEventArgs)
        End Sub

        ''' <summary>
        ''' Suspend exists only in this stub: UWP's Application has no public Suspend method, and
        ''' the system raises its Suspending event.
        ''' </summary>
        Public Function Suspend() As Boolean
            Dim e = New SuspendingEventArgs()
            RaiseEvent Suspending(Me, e)
            Return e.SuspendingOperation.Deferrals.All(Function(d) d.Completed)
        End Function

        Public Shared Sub LoadComponent(component As Object, resourceLocator As Uri)
            Dim root = XElement.Load(Path.Combine(AppContext.BaseDirectory, resourceLocator.AbsolutePath.TrimStart("/"c)))
            For Each element In Parts(root)
                CType(component, ContentControl).Content = Build(component, element)
            Next
        End Sub

        Private Shared Function Build(component As Object, element As XElement) As Object
            Dim control = Activator.CreateInstance(Type.GetType("Windows.UI.Xaml.Controls." & element.Name.LocalName))
            Dim name = element.Attribute(XName.Get("Name", "http://schemas.microsoft.com/winfx/2006/xaml"))
            If name IsNot Nothing Then
                component.GetType().GetField(name.Value, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).SetValue(component, control)
            End If
            For Each child In Parts(element)
                CType(control, Grid).Children.Add(Build(component, child))
            Next
            Return control
        End Function

        ' Property elements, such as FlipView.ItemTemplate, are left out with all they hold.
        Private Shared Function Parts(element As XElement) As IEnumerable(Of XElement)
            Return element.Elements().Where(Function(e) Not e.Name.LocalName.Contains("."))
        End Function
    End Class

    Public Class DebugSettings
        Public Property EnableFrameRateCounter As Boolean
    End Class

    Public NotInheritable Class Window
        Public Shared ReadOnly Property Current As New Window()
        Public Property Content As Object

        ' The stand-in's screen: one element a line, indented by depth.
        Public Sub Activate()
            Show(Content, "")
        End Sub

        Private Shared Sub Show(element As Object, indent As String)
            If element Is Nothing Then Return
            Console.WriteLine(indent & element.GetType().Name)
            indent &= "  "
            If TypeOf element Is ContentControl Then
                Show(CType(element, ContentControl).Content, indent)
            ElseIf TypeOf element Is Grid Then
                For Each child In CType(element, Grid).Children
                    Show(child, indent)
                Next
            ElseIf TypeOf element Is FlipView Then
                For Each item In CType(element, FlipView).ItemsSource
                    Console.WriteLine(indent & String.Join(" | ", item.GetType().GetProperties().Select(Function(p) p.GetValue(item))))
                Next
            End If
        End Sub
    End Class
End Namespace

Namespace Windows.UI.Xaml.Controls
    Public Class ContentControl
        Public Property Content As Object
    End Class

    Public Class Frame
        Inherits ContentControl
        Public Event NavigationFailed As EventHandler(Of NavigationFailedEventArgs)

        Public Function Navigate(sourcePageType As Type, parameter As Object) As Boolean
            If Not GetType(Page).IsAssignableFrom(sourcePageType) Then
                RaiseEvent NavigationFailed(Me, New NavigationFailedEventArgs With {.SourcePageType = sourcePageType})
                Return False
            End If
            Dim page = CType(Activator.CreateInstance(sourcePageType), Page)
            Content = page
            page.OnNavigatedTo(New NavigationEventArgs())
            Return True
        End Function
    End Class

    Public Class Page
        Inherits ContentControl

        Protected Friend Overridable Sub OnNavigatedTo(e As NavigationEventArgs)
        End Sub
    End Class

    Public Class Grid
        Public ReadOnly Property Children As New List(Of Object)
    End Class

    Public Class FlipView
        Public Property ItemsSource As Object
    End Class
End Namespace

Namespace Windows.UI.Xaml.Navigation
    Public Class NavigationEventArgs
    End Class

    Public Class NavigationFailedEventArgs
        Public Property SourcePageType As Type
    End Class
End Namespace

Namespace Windows.ApplicationModel
    Public Class SuspendingEventArgs
        Public ReadOnly Property SuspendingOperation As New SuspendingOperation()
    End Class

    Public Class SuspendingOperation
        Friend ReadOnly Deferrals As New List(Of SuspendingDeferral)

        Public Function GetDeferral() As SuspendingDeferral
            Dim deferral = New SuspendingDeferral()
            Deferrals.Add(deferral)
            Return deferral
        End Function
    End Class

    Public Class SuspendingDeferral
        Friend Completed As Boolean

        Public Sub Complete()
            Completed = True
        End Sub
    End Class
End Namespace

Namespace Windows.ApplicationModel.Activation
    ''' <summary>
    ''' This stub has only two states, and Terminated is 1. UWP's ApplicationExecutionState also has
    ''' Running, Suspended and ClosedByUser, and gives Terminated the value 3.
    ''' </summary>
    Public Enum ApplicationExecutionState
        NotRunning
        Terminated
    End Enum

    Public Class LaunchActivatedEventArgs
        Public Property Arguments As String
        Public Property PreviousExecutionState As ApplicationExecutionState
    End Class
End Namespace

Namespace Microsoft.ApplicationInsights
    ' Telemetry goes to a remote service, which is not rebuilt.
    <Flags>
    Public Enum WindowsCollectors
        Metadata = 1
        PageView = 2
    End Enum

    Public NotInheritable Class WindowsAppInitializer
        Public Shared Function InitializeAsync(collectors As WindowsCollectors) As Task
            Return Task.CompletedTask
        End Function
    End Class
End Namespace
