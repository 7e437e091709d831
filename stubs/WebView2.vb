' Stand-in for the WebView2 control (NuGet Microsoft.Web.WebView2), which needs the Edge WebView2
' runtime on Windows, a browser engine that cannot run here. A plain control with the members
' classWebView and form_GoogleMap call: the core is created by EnsureCoreWebView2Async, and
' NavigateToString raises NavigationStarting then NavigationCompleted, as the real control does,
' after the call returns. Nothing is drawn and no script runs.
Imports System.Threading
Imports System.Threading.Tasks

Namespace Global.Microsoft.Web.WebView2.Core

    Public Class CoreWebView2Environment

        Private Sub New()
        End Sub

        Public Shared Function CreateAsync(Optional browserExecutableFolder As String = Nothing,
                                           Optional userDataFolder As String = Nothing,
                                           Optional options As Object = Nothing) As Task(Of CoreWebView2Environment)
            Return Task.FromResult(New CoreWebView2Environment())
        End Function

    End Class

    Public Class CoreWebView2

        Private ReadOnly _owner As WinForms.WebView2
        Private ReadOnly _hostObjects As New Dictionary(Of String, Object)

        Friend Sub New(owner As WinForms.WebView2)
            _owner = owner
        End Sub

        ''' <summary>Loads the page text: raises NavigationStarting, then NavigationCompleted, on the
        ''' caller's UI thread once the call has returned.</summary>
        Public Sub NavigateToString(htmlContent As String)
            Dim context As SynchronizationContext = SynchronizationContext.Current
            Dim navigate As SendOrPostCallback =
                Sub(state)
                    _owner.RaiseNavigationStarting(New CoreWebView2NavigationStartingEventArgs())
                    _owner.RaiseNavigationCompleted(New CoreWebView2NavigationCompletedEventArgs(True))
                End Sub
            If context Is Nothing Then
                navigate(Nothing)
            Else
                context.Post(navigate, Nothing)
            End If
        End Sub

        ''' <summary>Keeps the object under its name, as page script would see it.</summary>
        Public Sub AddHostObjectToScript(name As String, rawObject As Object)
            _hostObjects(name) = rawObject
        End Sub

    End Class

    Public Class CoreWebView2NavigationStartingEventArgs
        Inherits EventArgs
    End Class

    Public Class CoreWebView2NavigationCompletedEventArgs
        Inherits EventArgs

        Private ReadOnly _isSuccess As Boolean

        Friend Sub New(isSuccess As Boolean)
            _isSuccess = isSuccess
        End Sub

        Public ReadOnly Property IsSuccess As Boolean
            Get
                Return _isSuccess
            End Get
        End Property
    End Class

End Namespace

Namespace Global.Microsoft.Web.WebView2.WinForms

    Public Class WebView2
        Inherits Control

        Private _core As Core.CoreWebView2
        Private _zoomFactor As Double = 1.0

        Public Event NavigationStarting As EventHandler(Of Core.CoreWebView2NavigationStartingEventArgs)
        Public Event NavigationCompleted As EventHandler(Of Core.CoreWebView2NavigationCompletedEventArgs)

        ''' <summary>Nothing until EnsureCoreWebView2Async has run.</summary>
        Public ReadOnly Property CoreWebView2 As Core.CoreWebView2
            Get
                Return _core
            End Get
        End Property

        Public Property ZoomFactor As Double
            Get
                Return _zoomFactor
            End Get
            Set(value As Double)
                _zoomFactor = value
            End Set
        End Property

        Public Function EnsureCoreWebView2Async(Optional environment As Core.CoreWebView2Environment = Nothing) As Task
            If _core Is Nothing Then _core = New Core.CoreWebView2(Me)
            Return Task.FromResult(True)
        End Function

        Friend Sub RaiseNavigationStarting(e As Core.CoreWebView2NavigationStartingEventArgs)
            RaiseEvent NavigationStarting(Me, e)
        End Sub

        Friend Sub RaiseNavigationCompleted(e As Core.CoreWebView2NavigationCompletedEventArgs)
            RaiseEvent NavigationCompleted(Me, e)
        End Sub

    End Class

End Namespace
