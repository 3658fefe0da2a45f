''' <summary>
''' The report window: shows the HTML that a screen builds.
''' </summary>
Public Class ShowHTMLRpt
    Inherits Form
    Friend WithEvents WebBrowser1 As New WebBrowser

    Public Sub New()
        Me.Text = "Report"
        Me.Size = New Size(900, 600)
        Me.StartPosition = FormStartPosition.CenterScreen
        WebBrowser1.Dock = DockStyle.Fill
        Me.Controls.Add(WebBrowser1)
    End Sub
End Class
