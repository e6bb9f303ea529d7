''' <summary>
''' The report viewer: one WebBrowser filling the window, showing the HTML handed to it through
''' DocumentText.
''' </summary>
Public Class ShowHTMLRpt
    Inherits Form

    Friend WithEvents WebBrowser1 As New HtmlBrowser

    Public Sub New()
        Text = "Report"
        Size = New Size(900, 700)
        StartPosition = FormStartPosition.CenterParent
        WebBrowser1.Dock = DockStyle.Fill
        Controls.Add(WebBrowser1)
    End Sub

End Class

''' <summary>
''' Stand-in for the browser engine that Mono lacks here: without one, WebBrowser draws nothing and
''' drops what DocumentText is given. This one hands the HTML on and keeps it as well.
''' </summary>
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
