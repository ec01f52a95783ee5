''' <summary>
''' Settings dialog that shows and edits the connection address, port, error-handling mode and
''' notification style held in fields on MainForm. The constructor copies MainForm's current values
''' into the controls. The CheckedChanged handlers make the four error-mode boxes, and the two
''' notification boxes, behave like radio groups. SaveSettings checks the text boxes, writes the
''' choices back to MainForm and stores them with SaveSetting. Closing by menu or button disposes
''' the form without saving.
''' </summary>
Public Class Settings

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        'ADDS A MENU ITEM
        Dim aMenuItem As MenuItem = New MenuItem
        ' The ampersand makes E the keyboard access key for the item.
        aMenuItem.Text = "&Exit"
        Me.MainMenu1.MenuItems.Add(aMenuItem)
        ' The item is created in code, so its Click handler is wired with AddHandler rather than a
        ' Handles clause.
        AddHandler aMenuItem.Click, AddressOf ExitMenu_Click

        'SET THE MENUITEM TO BE VISIBLE
        Me.Menu = Me.MainMenu1

        ' An empty address, or a port of zero or less, leaves that box with its designer default.
        If MainForm.IPAddress > "" Then
            IPBox.Text = MainForm.IPAddress
        End If

        If MainForm.port > 0 Then
            PortBox.Text = MainForm.port.ToString
        End If

        ' Codes 1 to 4 each tick one error box. Any other non-zero code falls back to Retry, so a
        ' stored 7 shows as Retry, while 0 ticks nothing.
        If MainForm.errorHandling <> 0 Then
            If MainForm.errorHandling = 1 Then
                RetryCheckBox.CheckState = CheckState.Checked
            ElseIf MainForm.errorHandling = 2 Then
                ShowErrorCheckBox.CheckState = CheckState.Checked
            ElseIf MainForm.errorHandling = 3 Then
                ExitCheckBox.CheckState = CheckState.Checked
            ElseIf MainForm.errorHandling = 4 Then
                NadaCheckBox.CheckState = CheckState.Checked
            Else
                RetryCheckBox.CheckState = CheckState.Checked
            End If
        End If

        ' Only a value of 1 selects Flash; 0 or any other value selects the message box.
        If MainForm.showFlash = 1 Then
            FlashCheckBox.CheckState = CheckState.Checked
        Else
            ShowMessageCheckBox.CheckState = CheckState.Checked
        End If
    End Sub

    'SIGNIFICATES THE EXIT
    'SUB WILL BE CALLED WHEN THE END USER CLICKS ON THE "EXIT" MENUITEM
    Private Sub ExitMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Disposing closes the form, and any unsaved edits are dropped.
        Me.Dispose()

    End Sub
    Private Sub ExitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButton.Click
        Me.Dispose()
    End Sub
    Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Ticking one error box clears the other three. Clearing them raises their own CheckedChanged
    ''' events, but those only act on Checked, so the chain stops after one pass. Unticking the
    ''' current box leaves none selected.
    ''' </summary>
    Private Sub RetryCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RetryCheckBox.CheckedChanged
        If RetryCheckBox.CheckState = CheckState.Checked Then
            ShowErrorCheckBox.CheckState = CheckState.Unchecked
            ExitCheckBox.CheckState = CheckState.Unchecked
            NadaCheckBox.CheckState = CheckState.Unchecked
        End If
    End Sub

    Private Sub ShowerrorCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowErrorCheckBox.CheckedChanged
        If ShowErrorCheckBox.CheckState = CheckState.Checked Then
            RetryCheckBox.CheckState = CheckState.Unchecked
            ExitCheckBox.CheckState = CheckState.Unchecked
            NadaCheckBox.CheckState = CheckState.Unchecked
        End If
    End Sub

    Private Sub exitCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitCheckBox.CheckedChanged
        If ExitCheckBox.CheckState = CheckState.Checked Then
            RetryCheckBox.CheckState = CheckState.Unchecked
            ShowErrorCheckBox.CheckState = CheckState.Unchecked
            NadaCheckBox.CheckState = CheckState.Unchecked
        End If
    End Sub

    Private Sub NadaCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NadaCheckBox.CheckedChanged
        If NadaCheckBox.CheckState = CheckState.Checked Then
            RetryCheckBox.CheckState = CheckState.Unchecked
            ShowErrorCheckBox.CheckState = CheckState.Unchecked
            ExitCheckBox.CheckState = CheckState.Unchecked
        End If
    End Sub
    ''' <summary>
    ''' The two notification boxes are paired the same way, and both may end up unticked.
    ''' </summary>
    Private Sub ShowMessageCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowMessageCheckBox.CheckedChanged
        If ShowMessageCheckBox.CheckState = CheckState.Checked Then
            FlashCheckBox.CheckState = CheckState.Unchecked
        End If
    End Sub
    Private Sub FlashCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlashCheckBox.CheckedChanged
        If FlashCheckBox.CheckState = CheckState.Checked Then
            ShowMessageCheckBox.CheckState = CheckState.Unchecked
        End If
    End Sub
    Private Sub SaveSettings()
        ' An empty field, or a port that is no number, stops the save before anything is stored or changed.
        Dim newPort As Integer
        If IPBox.Text = "" Then
            MsgBox("YOU MUST ENTER AN IP ADDRESS!", MsgBoxStyle.Exclamation, "Torrador Chat")
            IPBox.Focus()
            Exit Sub
        End If
        ' TryParse rejects text that is not a number or is beyond Integer range, but a negative
        ' number still passes.
        If Not Integer.TryParse(PortBox.Text, newPort) Then
            MsgBox("YOU MUST ENTER A PORT!", MsgBoxStyle.Exclamation, "Torrador Chat")
            PortBox.Focus()
            Exit Sub
        End If

        ' With no error box ticked, none of these branches run and errorHandling keeps its earlier
        ' value.
        If RetryCheckBox.CheckState = CheckState.Checked Then
            MainForm.errorHandling = 1
        ElseIf ShowErrorCheckBox.CheckState = CheckState.Checked Then
            MainForm.errorHandling = 2
        ElseIf ExitCheckBox.CheckState = CheckState.Checked Then
            MainForm.errorHandling = 3
        ElseIf NadaCheckBox.CheckState = CheckState.Checked Then
            MainForm.errorHandling = 4
        End If

        ' Only a ticked message box gives 0. If both boxes are clear, 1 is stored, the same as for
        ' Flash.
        If ShowMessageCheckBox.CheckState = CheckState.Checked Then
            MainForm.showFlash = 0
        Else
            MainForm.showFlash = 1
        End If

        ' SaveSetting stores each value in the per-user registry area for Visual Basic program
        ' settings. The port is saved as the box's text, so " 80" with a leading space is stored
        ' as typed, because TryParse accepted it.
        SaveSetting("Torrador Chat", "settings", "IPAddress", IPBox.Text)
        SaveSetting("Torrador Chat", "settings", "Port", PortBox.Text)
        SaveSetting("Torrador Chat", "settings", "ErrorHandling", CStr(MainForm.errorHandling))
        SaveSetting("Torrador Chat", "settings", "ShowFlash", CStr(MainForm.showFlash))

        ' The running client picks up the new address and port.
        MainForm.IPAddress = IPBox.Text
        MainForm.port = newPort

        MsgBox("SETTINGS SAVED", MsgBoxStyle.Information, "Torrador Remote Print v1.0")

    End Sub

End Class
