' The main window, its menus and dialogs, and Settings
Public Class WindowTests
    Inherits ChatTest

    <Fact>
    Public Sub MainWindowOpensWithItsMenusAndStoredServer()
        ' a password saved plain by an earlier version is read as it is
        SaveSetting("Torrador Chat", "settings", "Password", "wonderland")
        Open()
        Assert.Equal("wonderland", OnUi(Function() Find(Of TextBox)("PasswordBox").Text))
        ' Form.Menu is the window's main menu; an ampersand in a text marks its access key.
        Dim menus = Form.Menu.MenuItems.Cast(Of MenuItem)
        Assert.Equal({"&Options", "About", "Help"}, menus.Select(Function(item) item.Text))
        Assert.Equal({"&Settings", "&Exit"}, menus.First.MenuItems.Cast(Of MenuItem).Select(Function(item) item.Text))
        ' The test base resets IPAddress and port to empty and zero, so these values come from the
        ' settings the window read when it opened.
        Assert.Equal("127.0.0.1", MainForm.IPAddress)
        Assert.Equal(Port, MainForm.port)
    End Sub

    ' Options > Settings
    Private Function OpenSettings() As Settings
        Open()
        ' Item 0 of the first menu is Settings. OnUi returns only after the click handler does, so
        ' the dialog must open without blocking the UI thread.
        OnUi(Sub() Form.Menu.MenuItems(0).MenuItems(0).PerformClick())
        Return OpenForm(Of Settings)()
    End Function

    <Fact>
    Public Sub SettingsShowsTheStoredValuesAndSaveStoresThem()
        ' ErrorHandling 3 selects ExitCheckBox and ShowFlash 1 selects FlashCheckBox, as the
        ' asserts below show.
        SaveSetting("Torrador Chat", "settings", "ErrorHandling", "3")
        SaveSetting("Torrador Chat", "settings", "ShowFlash", "1")
        Dim dialog As Settings = OpenSettings()
        Assert.Equal("127.0.0.1", Find(Of TextBox)("IPBox", dialog).Text)
        Assert.Equal(CStr(Port), Find(Of TextBox)("PortBox", dialog).Text)
        Assert.True(Find(Of CheckBox)("ExitCheckBox", dialog).Checked)
        Assert.True(Find(Of CheckBox)("FlashCheckBox", dialog).Checked)

        OnUi(Sub()
                 Find(Of TextBox)("IPBox", dialog).Text = "localhost"
                 Find(Of TextBox)("PortBox", dialog).Text = "40000"
                 ' Checking these unchecks ExitCheckBox and FlashCheckBox, so saving stores
                 ' ErrorHandling 4 and ShowFlash 0.
                 Find(Of CheckBox)("NadaCheckBox", dialog).Checked = True
                 Find(Of CheckBox)("ShowMessageCheckBox", dialog).Checked = True
             End Sub)
        ' Saving shows a box that blocks the UI thread until it is closed, so the click is Posted.
        Post(Sub() Find(Of Button)("SaveButton", dialog).PerformClick())
        Assert.Equal("SETTINGS SAVED", CloseMessageBox())
        Assert.Equal({"localhost", "40000", "4", "0"}, {"IPAddress", "Port", "ErrorHandling", "ShowFlash"}.Select(Function(key) GetSetting("Torrador Chat", "settings", key)))
        ' Saving also updates the shared fields, with the port turned into the number 40000.
        Assert.Equal("localhost", MainForm.IPAddress)
        Assert.Equal(40000, MainForm.port)
    End Sub

    <Fact>
    Public Sub SettingsStoresNothingWithAnEmptyOrBadField()
        Dim dialog As Settings = OpenSettings()
        ' Each attempt also checks RetryCheckBox, so a save that got through would store
        ' ErrorHandling 1.
        Dim tryToSave = Function(ip As String, port As String) As String
                            OnUi(Sub()
                                     Find(Of TextBox)("IPBox", dialog).Text = ip
                                     Find(Of TextBox)("PortBox", dialog).Text = port
                                     Find(Of CheckBox)("RetryCheckBox", dialog).Checked = True
                                 End Sub)
                            Post(Sub() Find(Of Button)("SaveButton", dialog).PerformClick())
                            Return CloseMessageBox()
                        End Function
        Assert.Equal("YOU MUST ENTER AN IP ADDRESS!", tryToSave("", "2345"))
        Assert.Equal("YOU MUST ENTER A PORT!", tryToSave("localhost", ""))
        ' A port that is not a number is refused with the same message as an empty one.
        Assert.Equal("YOU MUST ENTER A PORT!", tryToSave("localhost", "abc"))
        ' The settings keep what the test base saved. ErrorHandling was never saved, so it reads
        ' as an empty string.
        Assert.Equal({"127.0.0.1", CStr(Port), ""}, {"IPAddress", "Port", "ErrorHandling"}.Select(Function(key) GetSetting("Torrador Chat", "settings", key)))
        Assert.Equal(Port, MainForm.port)
        Assert.Equal(0S, MainForm.errorHandling)
    End Sub

    <Fact>
    Public Sub SettingsCheckBoxesActAsGroups()
        Dim dialog As Settings = OpenSettings()
        ' each box that is checked unchecks the others of its group
        For Each group In {({"RetryCheckBox", "ShowErrorCheckBox", "ExitCheckBox", "NadaCheckBox", "RetryCheckBox"}), ({"FlashCheckBox", "ShowMessageCheckBox"})}
            For Each name In group
                OnUi(Sub() Find(Of CheckBox)(name, dialog).Checked = True)
                Assert.Equal({name}, group.Distinct.Where(Function(box) OnUi(Function() Find(Of CheckBox)(box, dialog).Checked)))
            Next
        Next
    End Sub

    <Fact>
    Public Sub AboutAndHelpOpenFromTheMenuAndClose()
        Open()
        OnUi(Sub() Form.Menu.MenuItems(1).PerformClick())
        Dim about As About = OpenForm(Of About)()
        Assert.Equal("Torrador Computer Software Chat", Find(Of Label)("TitleLabel", about).Text)
        ' The version text comes from the assembly's version number.
        Assert.StartsWith("Version 1.", Find(Of Label)("VersionLabel", about).Text)
        OnUi(Sub() Find(Of Button)("OKButton", about).PerformClick())
        ' OK disposes the dialog, so it is no longer among the open forms.
        Assert.Null(OpenForm(Of About)())

        OnUi(Sub() Form.Menu.MenuItems(2).PerformClick())
        Dim help As Help = OpenForm(Of Help)()
        Assert.Contains("Options > Settings", Find(Of TextBox)("HelpBox", help).Text)
        OnUi(Sub() Find(Of Button)("OKButton", help).PerformClick())
        Assert.Null(OpenForm(Of Help)())
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheMessages()
        Open()
        OnUi(Sub()
                 ' The text is appended directly, so no login is needed to test CLEAR.
                 Find(Of RichTextBox)("InMessageBox").AppendText("bob: hello" & vbCrLf)
                 Find(Of Button)("ClearButton").PerformClick()
             End Sub)
        Assert.Equal("", OnUi(Function() Find(Of RichTextBox)("InMessageBox").Text))
    End Sub

End Class
