' Shows a message in an embedded browser, either as escaped plain text or as raw HTML, and calls
' RestoreWindow on load and SaveWindow on close.
Namespace cp20c
Public Class FormSettings
    Private Sub Message_TextChanged(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub FormSettings_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        RestoreWindow(Me, "")

    End Sub

    Private Sub FormSettings_Closed(sender As System.Object, e As System.EventArgs) Handles MyBase.Closed

        SaveWindow(Me, "")

    End Sub

    Public Sub SetTextMessage(t As String)
        ' The pre block keeps line breaks and spacing, and encoding makes text like "a<b" show
        ' literally rather than as markup.
        WebBrowser1.DocumentText = "<pre>" + Net.WebUtility.HtmlEncode(t) + "</pre>"
    End Sub

    Public Sub SetHTMLMessage(h As String)
        WebBrowser1.DocumentText = h
    End Sub

End Class
End Namespace
