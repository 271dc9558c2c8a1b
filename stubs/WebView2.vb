' Stand-in for the WebView2 control, Microsoft Edge's renderer hosted in a Windows Forms control.
' Its runtime is a Windows program that these machines lack, so this plain control renders nothing:
' NavigateToString shows the markup it was handed, as plain text, in the pane.
' A change of ZoomFactor raises ZoomFactorChanged.
Namespace Global.Microsoft.Web.WebView2.WinForms
    Public Class WebView2
        Inherits TextBox
        Implements ISupportInitialize

        Public Property AllowExternalDrop As Boolean
        Public Property CreationProperties As Object
        Public Property DefaultBackgroundColor As Color
        Public Event ZoomFactorChanged As EventHandler
        Private zoom As Double = 1

        Public Property ZoomFactor As Double
            Get
                Return zoom
            End Get
            Set(value As Double)
                If value = zoom Then Return
                zoom = value
                RaiseEvent ZoomFactorChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Sub New()
            Multiline = True
            [ReadOnly] = True
            ScrollBars = ScrollBars.Both
        End Sub

        Public Function EnsureCoreWebView2Async() As Task
            Return Task.CompletedTask
        End Function

        Public Sub NavigateToString(htmlContent As String)
            Text = htmlContent
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
