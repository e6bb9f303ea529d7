' Stand-in for the browser engine that Mono lacks here: without one, WebBrowser draws nothing and
' drops what DocumentText is given. This one hands the HTML on and keeps it as well.
Public Class HtmlBrowser
    Inherits WebBrowser

    Private sHtml As String = ""

    Public Shadows Property DocumentText As String
        Get
            Return sHtml
        End Get
        Set(ByVal value As String)
            sHtml = value
            MyBase.DocumentText = value
        End Set
    End Property

End Class
