' A plain stand-in for the Windows Runtime XAML app platform, which these machines lack: only the
' members that the app calls, with no drawing or layout.
Imports System.IO
Imports System.Xml.Linq
Imports Windows.ApplicationModel
Imports Windows.ApplicationModel.Activation
Imports Windows.UI.Xaml.Controls
Imports Windows.UI.Xaml.Navigation

Namespace Windows.ApplicationModel
    Public Class SuspendingEventArgs
        Public ReadOnly Property SuspendingOperation As New SuspendingOperation
    End Class

    Public Class SuspendingOperation
        Friend OpenDeferrals As Integer

        Public Function GetDeferral() As SuspendingDeferral
            OpenDeferrals += 1
            Return New SuspendingDeferral With {.Operation = Me}
        End Function
    End Class

    Public Class SuspendingDeferral
        Friend Operation As SuspendingOperation

        Public Sub Complete()
            Operation.OpenDeferrals -= 1
        End Sub
    End Class
End Namespace

Namespace Windows.ApplicationModel.Activation
    Public Enum ApplicationExecutionState
        NotRunning
        Terminated
    End Enum

    Public Class LaunchActivatedEventArgs
        Public Property PreviousExecutionState As ApplicationExecutionState
        Public Property PrelaunchActivated As Boolean
        Public Property Arguments As String = ""
    End Class
End Namespace

Namespace Windows.UI.Xaml
    Public Delegate Sub RoutedEventHandler(sender As Object, e As RoutedEventArgs)

    Public Class RoutedEventArgs
    End Class

    Public Class Application
        Public Shared Property Current As Application
        Public Event Suspending(sender As Object, e As SuspendingEventArgs)

        Public Sub New()
            Current = Me
        End Sub

        ' Creates the app and launches it, as Windows does when the user starts it.
        Public Shared Sub Start(callback As Func(Of Application))
            ' Returns right after OnLaunched, with default launch arguments, unlike the Windows
            ' Runtime, whose Application.Start does not return until the app exits.
            callback().OnLaunched(New LaunchActivatedEventArgs())
        End Sub

        Protected Overridable Sub OnLaunched(args As LaunchActivatedEventArgs)
        End Sub

        Friend Sub Suspend(e As SuspendingEventArgs)
            RaiseEvent Suspending(Me, e)
        End Sub

        ' Reads the markup from the program's folder and creates each named element, of the control
        ' type that the element names, for the component's FindName.
        Public Shared Sub LoadComponent(component As Object, resourceLocator As Uri)
            Dim markup = XDocument.Load(Path.Combine(AppContext.BaseDirectory, Path.GetFileName(resourceLocator.AbsolutePath)))
            For Each element In markup.Descendants()
                Dim name = element.Attribute(XName.Get("Name", "http://schemas.microsoft.com/winfx/2006/xaml"))
                If name IsNot Nothing Then
                    ' Only elements with an x:Name are created here, through a parameterless
                    ' constructor and with none of their attributes or children applied, unlike
                    ' the real LoadComponent, which builds the whole element tree with its
                    ' property values.
                    CType(component, FrameworkElement).Names(name.Value) = Activator.CreateInstance(Type.GetType("Windows.UI.Xaml.Controls." & element.Name.LocalName))
                End If
            Next
        End Sub
    End Class

    Public Class Window
        Public Shared ReadOnly Property Current As New Window
        Public Property Content As Object

        ''' <summary>
        ''' Does nothing in this stub, while the real Activate shows and focuses the window.
        ''' </summary>
        Public Sub Activate()
        End Sub

        ' Closing suspends the app, which waits for every deferral that the app took to complete.
        Public Sub Close()
            Dim e As New SuspendingEventArgs
            Application.Current.Suspend(e)
            If e.SuspendingOperation.OpenDeferrals > 0 Then Throw New InvalidOperationException("The app never completed its suspending deferral.")
        End Sub
    End Class

    Public Class FrameworkElement
        Friend ReadOnly Names As New Dictionary(Of String, Object)
        Public Event Loading(sender As FrameworkElement, args As Object)

        Public Function FindName(name As String) As Object
            Return Names.GetValueOrDefault(name)
        End Function

        Friend Sub Load()
            RaiseEvent Loading(Me, Nothing)
        End Sub
    End Class
End Namespace

Namespace Windows.UI.Xaml.Controls
    Public Class Page
        Inherits FrameworkElement
    End Class

    Public Class TextBox
        Inherits FrameworkElement
        Public Property Text As String = ""
    End Class

    Public Class Button
        Inherits FrameworkElement
        Public Event Click As RoutedEventHandler

        ' How the host presses the button.
        Public Sub PerformClick()
            RaiseEvent Click(Me, New RoutedEventArgs())
        End Sub
    End Class

    Public Class Frame
        Inherits FrameworkElement
        Public Property Content As Object
        Public Event NavigationFailed(sender As Object, e As NavigationFailedEventArgs)

        Public Function Navigate(sourcePageType As Type, parameter As Object) As Boolean
            Dim page As FrameworkElement
            Try
                page = Activator.CreateInstance(sourcePageType)
            Catch
                RaiseEvent NavigationFailed(Me, New NavigationFailedEventArgs With {.SourcePageType = sourcePageType})
                Return False
            End Try
            Content = page
            page.Load()
            Return True
        End Function
    End Class
End Namespace

Namespace Windows.UI.Xaml.Navigation
    Public Class NavigationFailedEventArgs
        Public Property SourcePageType As Type
    End Class
End Namespace
