''' <summary>
''' A dialog that shows fixed instructions for using the chat. Clicking OK disposes the dialog,
''' which closes it and removes it from the application's open forms.
''' </summary>
Public Class Help

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The text is set after InitializeComponent, because that call creates HelpBox.
        HelpBox.Text = "Set the server's IP address and port in Options > Settings, then SAVE." & vbCrLf & vbCrLf &
            "Type your login and password and press LOGIN (or Enter). The users logged in are listed on the right." & vbCrLf & vbCrLf &
            "Check the users to send to, type your message and press Enter or SEND." & vbCrLf & vbCrLf &
            "Save Login Information keeps your login and password for the next start; Automatically Login logs you in with them." & vbCrLf & vbCrLf &
            "LOGOUT leaves the chat, CLEAR empties the messages and EXIT closes the program."
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Dispose()
    End Sub

End Class
