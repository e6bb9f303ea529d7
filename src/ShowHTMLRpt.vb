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
