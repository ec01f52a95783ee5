Imports System.ComponentModel
Imports System.Net.Sockets
Imports System.IO

Public Class MainForm

    ''' <summary>
    ''' Mirrors the Win32 FLASHWINFO layout with five 4-byte Integer fields, which is why every
    ''' caller sets cbSize to 20 (5 × 4). The window handle is carried as a 32-bit Integer taken
    ''' from Handle.ToInt32.
    ''' </summary>
    Private Structure FLASHWINFO
        Dim cbSize As Integer
        Dim hWnd As Integer
        Dim dwFlags As Integer
        Dim uCount As Integer
        Dim dwTimeout As Integer
    End Structure

    ''' <summary>
    ''' Blocks the calling thread for the given milliseconds. LogOut calls it on the window's
    ''' thread, so the form stops responding for that time.
    ''' </summary>
    Private Declare Sub Sleep Lib "kernel32" Alias "Sleep" _
                        (ByVal dwMilliseconds As Integer)

    Private Declare Function FlashWindowEx Lib "user32" _
                            (ByRef FWInfo As FLASHWINFO) As Boolean

    ''' <summary>
    ''' Returns the handle of the window the user is working in. PutMessageToScreen compares it with
    ''' this form's handle to decide whether the form has focus.
    ''' </summary>
    Private Declare Function GetForegroundWindow Lib "user32" _
                            () As Int32


    Private Const FLASHW_STOP As Integer = 0 'Stop flashing. The system restores the window to its original stae.
    Private Const FLASHW_CAPTION As Integer = 1 'Flash the window caption.
    Private Const FLASHW_TRAY As Integer = 2 'Flash the taskbar button.
    Private Const FLASHW_ALL As Integer = 3 'Flash both the window caption and taskbar button. This is equivalent to setting the FLASHW_CAPTION Or FLASHW_TRAY flags.
    Private Const FLASHW_TIMER As Integer = 4 'Flash continuously, until the FLASHW_STOP flag is set.
    Private Const FLASHW_TIMERNOFG As Integer = 12 'Flash continuously until the window comes to the foreground.

    ' ip address of the Torrador Chat Server that we communicate with
    Public Shared IPAddress As String = ""
    ''' <summary>
    ''' Names that were ticked in UsersBox, kept across user list refreshes. It is sized to 257
    ''' slots (0 to 256) in New. Used entries are packed from index 0, and the first Nothing or
    ''' empty slot marks the end.
    ''' </summary>
    Public Shared checkedUsers() As String
    Public Shared port As Integer

    ''' <summary>
    ''' Set by ConnectionLost to the reason the link dropped, and shown in a message box when
    ''' errorHandling is 0 or 2.
    ''' </summary>
    Public Shared lastError As String = ""
    ' the buffer we will use to read from the socket
    Private Const READ_BUFFER_SIZE As Integer = 4096
    ''' <summary>
    ''' With an upper bound of READ_BUFFER_SIZE the array holds 4097 bytes, while each read asks for
    ''' at most 4096. Only one read is outstanding at a time, because DoRead issues the next
    ''' BeginRead only after decoding this buffer.
    ''' </summary>
    Private readBuffer(READ_BUFFER_SIZE) As Byte
    ' what has been read from the server and not yet processed: each message ends with CR LF
    Private readText As String = ""

    ''' <summary>
    ''' Replaced with a new instance on every ConnectToServer, and closed by LogOut, ConnectionLost
    ''' and the "exit" and "invalid" replies.
    ''' </summary>
    Public Shared client As New TcpClient
    ''' <summary>
    ''' Read by DoRead on a pool thread. Clearing it before a client is closed tells DoRead the
    ''' close was on purpose, so no loss handling follows.
    ''' </summary>
    Public Shared connected As Boolean = False
    ''' <summary>
    ''' Chosen reaction in ConnectionLost: 0 or 2 show a message, 3 ends the program, 4 does
    ''' nothing, and any other value reconnects. A missing setting leaves it at 0.
    ''' </summary>
    Public Shared errorHandling As Int16
    ''' <summary>
    ''' 0 means flash ten times when a message arrives unseen; any other value keeps flashing until
    ''' StopFlash runs.
    ''' </summary>
    Public Shared showFlash As Int16


    ''' <summary>
    ''' Builds the menu, then restores saved settings from the registry through GetSetting. A
    ''' setting changes its field or control only when the stored value is non-empty, so missing
    ''' keys keep the defaults.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Dim procCounter As Int16 = 0

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Dim proc As Process
        ' The running instance counts itself, so a count above 1 means another copy is already
        ' open, and End stops this one at once.
        For Each proc In Process.GetProcesses
            If proc.ProcessName = "Torrador Chat" Then
                procCounter = procCounter + 1
            End If
        Next
        If procCounter > 1 Then
            MsgBox("Torrador Chat is already running on this computer", MsgBoxStyle.Exclamation, "Torrador Chat")
            End
        End If
        ' Add menus
        Dim miOptions, miSettings, miExit, miHelp, miAbout As MenuItem
        miOptions = New MenuItem
        miSettings = New MenuItem
        miExit = New MenuItem
        miHelp = New MenuItem
        miAbout = New MenuItem

        miOptions.Text = "&Options"
        miSettings.Text = "&Settings"
        miExit.Text = "&Exit"
        miHelp.Text = "Help"
        miAbout.Text = "About"

        miOptions.MenuItems.Add(miSettings)
        miOptions.MenuItems.Add(miExit)
        MainMenu1.MenuItems.Add(miOptions)
        MainMenu1.MenuItems.Add(miAbout)
        MainMenu1.MenuItems.Add(miHelp)

        AddHandler miSettings.Click, AddressOf SettingsMenu_Click
        AddHandler miExit.Click, AddressOf ExitMenu_Click
        AddHandler miHelp.Click, AddressOf HelpMenu_Click
        AddHandler miAbout.Click, AddressOf AboutMenu_Click

        Me.Menu = MainMenu1
        ' the reads from the server are handed to the window's thread, which needs its handle before an automatic login
        CreateHandle()

        ' Each value is read twice, once to test for empty and once to use it. Numeric settings go
        ' through Parse, which throws if the stored text is not a number.
        If GetSetting("Torrador Chat", "settings", "IPAddress") <> "" Then
            IPAddress = GetSetting("Torrador Chat", "settings", "IPAddress")
        End If
        If GetSetting("Torrador Chat", "settings", "ErrorHandling") <> "" Then
            errorHandling = Int16.Parse(GetSetting("Torrador Chat", "settings", "ErrorHandling"))
        End If
        If GetSetting("Torrador Chat", "settings", "Port") <> "" Then
            port = Integer.Parse(GetSetting("Torrador Chat", "settings", "Port"))
        End If
        If GetSetting("Torrador Chat", "settings", "Login") <> "" Then
            LoginBox.Text = GetSetting("Torrador Chat", "settings", "Login")
        End If

        If GetSetting("Torrador Chat", "settings", "Password") <> "" Then
            ' The stored value is passed through UnprotectPassword, so both encrypted and older
            ' plain entries fill the box. Focusing the button lets Enter log in straight away.
            PasswordBox.Text = UnprotectPassword(GetSetting("Torrador Chat", "settings", "Password"))
            LoginButton.Focus()
        End If

        If GetSetting("Torrador Chat", "settings", "savelogin") <> "" Then
            ' This is restored before AutoLogin because an automatic login runs LogIn, which reads
            ' SaveLoginBox to decide what to save.
            SaveLoginBox.CheckState = Int16.Parse(GetSetting("Torrador Chat", "settings", "savelogin"))
        End If

        If GetSetting("Torrador Chat", "settings", "AutoLogin") <> "" Then
            ' Setting this to Checked raises AutoLoginBox_CheckedChanged, which logs in when both
            ' login and password boxes are filled. That is why those boxes are loaded earlier in
            ' this constructor.
            AutoLoginBox.CheckState = Int16.Parse(GetSetting("Torrador Chat", "settings", "AutoLogin"))
        End If

        If GetSetting("Torrador Chat", "settings", "ShowFlash") <> "" Then
            showFlash = Int16.Parse(GetSetting("Torrador Chat", "settings", "ShowFlash"))
        End If

        ' Every activation of the form cancels any flashing started by PutMessageToScreen.
        AddHandler Me.Activated, AddressOf StopFlash
        ReDim checkedUsers(256)
    End Sub 'New

    ''' <summary>
    ''' LogOut returns at once when not connected. When connected, it sends the logout and blocks
    ''' for about 2.5 seconds before the form closes.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As CancelEventArgs)
        LogOut()
    End Sub 'OnClosing

    ''' <summary>
    ''' Rebuilds UsersBox from a comma-separated name list and keeps ticks on names that were ticked
    ''' before. For example, "ann,bob," splits into "ann", "bob" and "", and the loop stops at the
    ''' empty third element.
    ''' </summary>
    Private Sub LoadUsers(ByVal users As String)
        Dim iX As Int16
        Dim iY As Int16 = 0
        Try
            ' used to remember what users were checked before
            ' we clear the users listbox and add the updated users list

            Array.Clear(checkedUsers, 0, checkedUsers.Length)
            ' Items.Clear below drops the check states, so the ticked names are copied out first.
            For iX = 0 To UsersBox.CheckedItems.Count - 1
                checkedUsers(iX) = UsersBox.CheckedItems(iX).ToString
            Next

            ' clear the user listbox
            UsersBox.Items.Clear()
            Dim userArray As String() = users.Split(",")
            ' load the user listbox with logged on users
            ' and then re-check the ones that were checked before

            iX = 0
            ' Only an empty element ends this loop. A list without a trailing comma runs past the
            ' array's end, and the exception is shown by the Catch below.
            While userArray(iX) <> ""

                Dim iPos As Integer = UsersBox.Items.Add(userArray(iX))

                ' process previously saved checked list
                If checkedUsers(0) IsNot Nothing Then
                    For iY = 0 To checkedUsers.Length - 1
                        If checkedUsers(iY) = "" Then
                            Exit For
                        ElseIf userArray(iX) = checkedUsers(iY) Then
                            UsersBox.SetItemCheckState(iPos, CheckState.Checked)
                        End If
                    Next
                End If
                iX = iX + 1
            End While

            ' The saved list is re-packed from the boxes that are ticked now, so names that logged
            ' off drop out. Clearing stops at the first empty slot because entries are always
            ' packed from index 0.
            If UsersBox.CheckedItems.Count > 0 Then
                ' clear the array first
                For iX = 0 To checkedUsers.Length - 1
                    If checkedUsers(iX) = "" Then
                        Exit For
                    Else
                        checkedUsers(iX) = ""
                    End If
                Next
                For iX = 0 To UsersBox.CheckedItems.Count - 1
                    checkedUsers(iX) = UsersBox.CheckedItems(iX).ToString
                Next
            Else
                ' clear the array if there are no users checked
                For iX = 0 To checkedUsers.Length - 1
                    If checkedUsers(iX) = "" Then
                        Exit For
                    Else
                        checkedUsers(iX) = ""
                    End If
                Next
            End If

            ' On the first call the names were added unsorted and are sorted here. After that, Add
            ' inserts in order and returns the index it used, so the iPos passed to
            ' SetItemCheckState still points at the new item.
            UsersBox.Sorted = True
        Catch excp As Exception
            MsgBox(excp.ToString, MsgBoxStyle.Information, "Torrador Chat")
        End Try
    End Sub 'LoadUsers

    ''' <summary>
    ''' Shows a "from" reply: data(1) is the sender, and words from index 2 are rejoined with single
    ''' spaces. For example, "from ann hi there" becomes "ann: hi there " with a trailing space.
    ''' strMessage starts as Nothing, which &amp; treats as "".
    ''' </summary>
    Private Sub PutMessageToScreen(ByVal data() As String)
        Dim iX As Int16 = 2
        Try

            Dim strFrom As String = data(1)

            Dim strMessage As String
            While iX < data.GetLength(0)
                strMessage = strMessage & data(iX) & " "
                iX = iX + 1
            End While

            ' foreground and background colors for the message
            InMessageBox.SelectionColor = Color.Blue
            InMessageBox.AppendText(strFrom & ": ")
            InMessageBox.Refresh()
            InMessageBox.SelectionColor = Color.Black
            InMessageBox.Refresh()
            InMessageBox.AppendText(strMessage & vbCrLf)
            InMessageBox.SelectionStart = Len(Me.InMessageBox.Text)
            InMessageBox.Select()
            InMessageBox.ScrollToCaret()

            'if not minimized or not in focus, flash window
            Dim inFocus As Int32 = 0
            ' The form counts as in focus only when it is the foreground window. A minimized or
            ' background form is flashed so the user notices.
            If GetForegroundWindow() = Me.Handle.ToInt32 Then
                inFocus = 1 'in focus
            End If

            If (Me.WindowState = FormWindowState.Minimized) Or (inFocus = 0) Then

                Dim fi As New FLASHWINFO


                ' Minimizing and then restoring brings the window back up before ten caption and
                ' taskbar flashes at 500 ms intervals. The other branch passes uCount -1, which
                ' the unsigned Win32 field reads as its maximum, with the default interval.
                ' StopFlash ends that flashing when the form is activated.
                If showFlash = 0 Then
                    'flash ten times
                    fi.cbSize = 20
                    fi.hWnd = Me.Handle.ToInt32
                    fi.dwFlags = FLASHW_ALL
                    fi.uCount = 10
                    fi.dwTimeout = 500
                    Me.WindowState = FormWindowState.Minimized
                    Me.WindowState = FormWindowState.Normal
                Else
                    'keep flashing
                    fi.cbSize = 20
                    fi.hWnd = Me.Handle.ToInt32
                    fi.dwFlags = FLASHW_ALL
                    fi.uCount = -1
                    fi.dwTimeout = 0
                End If
                FlashWindowEx(fi)
            End If

            ' be sure to refocus
            OutMessageBox.Focus()

        Catch excp As Exception
            MsgBox(excp.ToString, MsgBoxStyle.Information, "Torrador Chat")
        End Try

    End Sub 'PutMessageToScreen

    ''' <summary>
    ''' Runs on the window's thread through Invoke from DoRead, one call per line without its CR LF.
    ''' The first space-separated word picks the action, and unknown words are ignored.
    ''' </summary>
    Private Sub ProcessCommands(ByVal strMessage As String)
        Try
            Dim data As String() = strMessage.Split(" "c)

            Select Case data(0)
                Case "users"
                    ' Names cannot contain spaces, since the line was split on them; data(1) is
                    ' the whole comma-separated list.
                    LoadUsers(data(1))
                    OutMessageBox.Focus()
                ' Clearing connected here makes DoRead return after this Invoke without starting
                ' another read.
                Case "exit"
                    client.Close()
                    connected = False
                    ' clear the user listbox
                    UsersBox.Items.Clear()
                    UsersBox.Items.Add("You're not logged in")
                Case "from"
                    PutMessageToScreen(data)
                    OutMessageBox.Focus()
                Case "invalid"
                    client.Close()
                    connected = False
                    ' clear the user listbox
                    UsersBox.Items.Clear()
                    UsersBox.Items.Add("You're not logged in")
                    MsgBox("Invalid username or password", MsgBoxStyle.Exclamation, "Torrador Chat")
                    LoginBox.Focus()
            End Select
        Catch excp As Exception
            MsgBox(excp.ToString, MsgBoxStyle.Information, "Torrador Chat")
        End Try

    End Sub 'ProcessCommands

    ''' <summary>
    ''' Completion callback for BeginRead, run on a pool thread. It gathers bytes into readText,
    ''' hands each CR LF terminated line to ProcessCommands, and then starts the next read.
    ''' </summary>
    Private Sub DoRead(ByVal ar As IAsyncResult)

        ' a connection closed on purpose ends the pending read: end quietly
        If Not connected Then Return

        Try
            ' EndRead returns 0 when the server closed its side. That case is treated as a lost
            ' connection.
            Dim bytesRead As Integer = MainForm.client.GetStream.EndRead(ar)

            ' the window's controls are used on the thread that made them, not on this one
            If bytesRead < 1 Then
                Me.Invoke(New Action(Of String)(AddressOf ConnectionLost), "The connection to the server was lost")
                Return
            End If

            ' a read may hold part of a message, or several
            readText = readText & System.Text.Encoding.ASCII.GetString(readBuffer, 0, bytesRead)
            ' For example, a read of "from ann hi" CR LF "users a," handles the first line and
            ' leaves "users a," in readText until a later read supplies its CR LF.
            Dim iEnd As Integer = readText.IndexOf(vbCrLf)
            While iEnd >= 0
                Dim line As String = readText.Substring(0, iEnd)
                readText = readText.Substring(iEnd + 2)

                ' Invoke waits until ProcessCommands has finished, so connected already reflects
                ' an "exit" or "invalid" reply when it is checked next.
                Me.Invoke(New Action(Of String)(AddressOf ProcessCommands), line)
                If Not connected Then Return
                iEnd = readText.IndexOf(vbCrLf)
            End While

            ' start a new read
            MainForm.client.GetStream.BeginRead(readBuffer, 0, READ_BUFFER_SIZE, New AsyncCallback(AddressOf Me.DoRead), Nothing)
        Catch excp As Exception
            ' After an intentional close, EndRead or GetStream throws on the closed client.
            ' connected is already False then, so the exception is dropped.
            If connected Then Me.Invoke(New Action(Of String)(AddressOf ConnectionLost), excp.ToString)
        End Try

    End Sub 'DoRead

    ' the connection is lost while logged in: do what Settings chose "If Connection Is Lost"
    Private Sub ConnectionLost(ByVal reason As String)
        ' connected is cleared before the close so the pending read ends quietly. Case Else covers
        ' 1 and values above 4, and it reconnects with the current login and password.
        connected = False
        lastError = reason
        MainForm.client.Close()
        Select Case errorHandling
            Case 0, 2
                MsgBox(lastError, MsgBoxStyle.Information, "Torrador Chat")
            Case 3
                End
            Case 4
            Case Else
                ConnectToServer()
        End Select
    End Sub 'ConnectionLost

    ''' <summary>
    ''' The TcpClient constructor connects synchronously on the window's thread. The read is started
    ''' before the login is sent so no reply is missed, and readText is emptied so leftovers from an
    ''' earlier connection cannot join new lines.
    ''' </summary>
    Private Sub ConnectToServer()

        Try
            MainForm.client = New TcpClient(MainForm.IPAddress, MainForm.port)
            connected = True
            UsersBox.Items.Clear()
            readText = ""
            MainForm.client.GetStream.BeginRead(Me.readBuffer, 0, READ_BUFFER_SIZE, New AsyncCallback(AddressOf Me.DoRead), Nothing)

            'send initial data to the server
            Dim tmpwriter As New StreamWriter(MainForm.client.GetStream())
            ' Sends "login user:password" with no line ending. The writer is flushed but not
            ' closed, because closing a StreamWriter closes the network stream beneath it.
            tmpwriter.Write("login " & LoginBox.Text & ":" & PasswordBox.Text)
            tmpwriter.Flush()
        Catch excp As Exception
            connected = False
            MsgBox(excp.Message, MsgBoxStyle.Exclamation, "Torrador Chat")
        End Try
    End Sub 'ConnectToServer

    ''' <summary>
    ''' Sends "to " followed by the recipient list and the text. Callers pass names each followed by
    ''' a comma and text ending in CR LF, for example "to ann,bob, hi" CR LF.
    ''' </summary>
    Private Sub SendData(ByVal toWho As String, ByVal data As String)

        Try

            Dim tmpwriter As New StreamWriter(MainForm.client.GetStream())
            tmpwriter.Write("to " & toWho & " " & data)
            tmpwriter.Flush()

        Catch excp As Exception
            MsgBox(excp.ToString, MsgBoxStyle.Information, "Torrador Chat")
        End Try

    End Sub 'SendData

    ' the saved password is kept encrypted for the current user; one saved plain before that is read as it is
    Private Shared Function ProtectPassword(ByVal password As String) As String
        ' Encrypts with Windows DPAPI for the current user, so only that Windows account can
        ' decrypt it. Base64 turns the bytes into text that fits a registry string setting.
        Return Convert.ToBase64String(ProtectedData.Protect(System.Text.Encoding.UTF8.GetBytes(password), Nothing, DataProtectionScope.CurrentUser))
    End Function

    Private Shared Function UnprotectPassword(ByVal saved As String) As String
        Try
            Return System.Text.Encoding.UTF8.GetString(ProtectedData.Unprotect(Convert.FromBase64String(saved), Nothing, DataProtectionScope.CurrentUser))
        Catch excp As Exception
            Return saved
        End Try
    End Function

    ''' <summary>
    ''' Connects only when both boxes are filled, then always updates the saved settings, whether or
    ''' not the connection succeeded. Unticking SaveLoginBox clears the stored login and turns auto
    ''' login off.
    ''' </summary>
    Private Sub LogIn()
        Try
            ' if they typed a password and username, try to connect
            If (LoginBox.Text <> "") And (PasswordBox.Text <> "") Then
                ConnectToServer()
            Else
                MsgBox("You must enter a username and password!", MsgBoxStyle.Exclamation, "Torrador Chat")
                LoginBox.Focus()
            End If

            If SaveLoginBox.CheckState = CheckState.Checked Then
                SaveSetting("Torrador Chat", "settings", "Login", LoginBox.Text)
                SaveSetting("Torrador Chat", "settings", "Password", ProtectPassword(PasswordBox.Text))
                SaveSetting("Torrador Chat", "settings", "savelogin", SaveLoginBox.CheckState)
                SaveSetting("Torrador Chat", "settings", "AutoLogin", AutoLoginBox.CheckState)
            Else
                SaveSetting("Torrador Chat", "settings", "Login", "")
                SaveSetting("Torrador Chat", "settings", "Password", "")
                SaveSetting("Torrador Chat", "settings", "savelogin", SaveLoginBox.CheckState)
                ' Changing the box raises AutoLoginBox_CheckedChanged, whose unchecked path only
                ' saves the value, so no login is started from here.
                AutoLoginBox.CheckState = CheckState.Unchecked
                SaveSetting("Torrador Chat", "settings", "AutoLogin", AutoLoginBox.CheckState)
            End If

            OutMessageBox.Focus()
        Catch excp As Exception
            MsgBox(excp.ToString, MsgBoxStyle.Information, "Torrador Chat")
        End Try

    End Sub 'LogIn

    ''' <summary>
    ''' Does nothing unless connected. connected is cleared first so the pending read in DoRead ends
    ''' quietly when the client closes, instead of reporting a lost connection.
    ''' </summary>
    Private Sub LogOut()
        If Not MainForm.connected Then Return

        Try
            connected = False
            ' send logout command to the server
            Dim tmpwriter As New StreamWriter(MainForm.client.GetStream)
            tmpwriter.Write("logout " & LoginBox.Text)
            tmpwriter.Flush()
            'brief pause here while the msg gets transmitted?

            Sleep(2500)
            ' Closing the writer also closes the network stream, and the client is then closed.
            ' Any exception in this method is silently dropped.
            tmpwriter.Close()
            MainForm.client.Close()
            UsersBox.Items.Clear()
            UsersBox.Items.Add("You're not logged in")

            If SaveLoginBox.CheckState = CheckState.Checked Then
                SaveSetting("Torrador Chat", "settings", "Login", LoginBox.Text)
                SaveSetting("Torrador Chat", "settings", "Password", ProtectPassword(PasswordBox.Text))
                SaveSetting("Torrador Chat", "settings", "savelogin", SaveLoginBox.CheckState)
                SaveSetting("Torrador Chat", "settings", "AutoLogin", AutoLoginBox.CheckState)
            Else
                SaveSetting("Torrador Chat", "settings", "Login", "")
                SaveSetting("Torrador Chat", "settings", "Password", "")
                SaveSetting("Torrador Chat", "settings", "savelogin", SaveLoginBox.CheckState)
                ' Unlike LogIn, this stores AutoLogin as unchecked without changing AutoLoginBox,
                ' so the box can stay ticked until the next start.
                SaveSetting("Torrador Chat", "settings", "AutoLogin", CheckState.Unchecked)
            End If
        Catch excp As Exception
        End Try

    End Sub 'LogOut

    ''' <summary>
    ''' Enter in the password box logs in unless already connected. Setting Handled stops the key
    ''' from reaching the text box.
    ''' </summary>
    Private Sub passwordBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PasswordBox.KeyPress
        Try
            If (e.KeyChar = ControlChars.Cr) Then
                If connected Then Return
                LogIn() 'Login button
                e.Handled = True
            End If
        Catch excp As Exception
            MsgBox(excp.ToString, MsgBoxStyle.Information, "Torrador Chat")
        End Try

    End Sub 'PasswordBox KeyPress

    Private Sub OutMessageBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles OutMessageBox.KeyPress

        Try
            'Pressing Enter will send
            If (e.KeyChar = ControlChars.Cr) Then
                ' With no names ticked, strUsers stays Nothing, and VB treats Nothing as equal to
                ' "", so the else branch warns instead of sending.
                If OutMessageBox.Text = "" Then Return
                Dim strUsers As String
                Dim i As Short
                For i = 0 To UsersBox.CheckedItems.Count - 1
                    strUsers = strUsers & UsersBox.CheckedItems(i).ToString & ","
                Next i

                If strUsers <> "" Then
                    ' The message is echoed locally in LimeGreen under the user's own login name,
                    ' since the server's reply path only shows "from" lines.
                    SendData(strUsers, OutMessageBox.Text & vbCrLf)
                    InMessageBox.SelectionColor = Color.LimeGreen
                    InMessageBox.AppendText(LoginBox.Text & ": " & OutMessageBox.Text & vbCrLf)
                    InMessageBox.Refresh()
                    InMessageBox.SelectionColor = Color.Black
                    InMessageBox.Refresh()
                    InMessageBox.SelectionStart = Len(Me.InMessageBox.Text)
                    InMessageBox.Select()
                    InMessageBox.ScrollToCaret()
                    OutMessageBox.Text = ""
                    OutMessageBox.Focus()
                    e.Handled = True
                Else
                    e.Handled = True
                    MsgBox("You don't have anyone selected to send this message to.", MsgBoxStyle.Information, "Torrador Chat")
                End If
            End If

        Catch excp As Exception
            MsgBox(excp.ToString, MsgBoxStyle.Information, "Torrador Chat")
        End Try

    End Sub 'OutMessageBox KeyPress

    ''' <summary>
    ''' Runs on every activation of the form, even when nothing is flashing. Sending FLASHW_STOP
    ''' with the same handle restores the caption and taskbar button.
    ''' </summary>
    Private Sub StopFlash(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim fi As New FLASHWINFO
            fi.cbSize = 20
            ' the handle of the Form that receives the event
            fi.hWnd = Me.Handle.ToInt32
            ' Stop flashing
            fi.dwFlags = FLASHW_STOP
            fi.uCount = -1
            ' A resource value equal to the default cursor blink rate
            fi.dwTimeout = 0
            FlashWindowEx(fi)
            OutMessageBox.Focus()
        Catch excp As Exception
            MsgBox(excp.ToString, MsgBoxStyle.Information, "Torrador Chat")
        End Try
    End Sub 'StopFlash

    ' menu events
    Private Sub SettingsMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Each click opens a new modeless Settings window, so several can be open at once.
        Dim settingform As Settings
        'settings
        settingform = New Settings
        settingform.Visible = True
    End Sub 'SettingsMenu_Click

    Private Sub ExitMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' End stops the process right after logging out, so OnClosing does not run again.
        LogOut()
        End
    End Sub 'ExitMenu_Click

    Private Sub AboutMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        'about
        Dim aboutform As About
        aboutform = New About
        aboutform.Visible = True
    End Sub 'AboutMenu_Click

    Private Sub HelpMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        'help
        Dim helpform As Help
        helpform = New Help
        helpform.Visible = True

    End Sub 'HelpMenu_Click

    ' main form events
    Private Sub LoginButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoginButton.Click
        ' The guard stops a second login from replacing the live client and its pending read.
        If connected Then Return
        LogIn()
    End Sub 'LoginButton Click

    Private Sub LogoutButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LogoutButton.Click
        LogOut()
    End Sub 'LogoutButton Click

    ''' <summary>
    ''' Same send path as pressing Enter in OutMessageBox, but errors show only the exception
    ''' message.
    ''' </summary>
    Private Sub SendButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SendButton.Click

        Dim strUsers As String
        Dim i As Int16
        If OutMessageBox.Text <> "" Then
            Try

                For i = 0 To UsersBox.CheckedItems.Count - 1
                    strUsers = strUsers & UsersBox.CheckedItems(i).ToString & ","
                Next

                If strUsers <> "" Then
                    SendData(strUsers, OutMessageBox.Text & vbCrLf)
                    InMessageBox.SelectionColor = Color.LimeGreen
                    InMessageBox.AppendText(LoginBox.Text & ": " & OutMessageBox.Text & vbCrLf)
                    InMessageBox.Refresh()
                    InMessageBox.SelectionColor = Color.Black
                    InMessageBox.Refresh()
                    InMessageBox.SelectionStart = Len(Me.InMessageBox.Text)
                    InMessageBox.Select()
                    InMessageBox.ScrollToCaret()
                    OutMessageBox.Text = ""
                    OutMessageBox.Focus()
                Else
                    MsgBox("You don't have anyone selected to send this message to.", MsgBoxStyle.Information, "Torrador Chat")
                    Return
                End If
            Catch excp As Exception
                MsgBox(excp.Message, MsgBoxStyle.Information, "Torrador Chat")
            End Try
        End If
    End Sub 'SendButton Click

    Private Sub ExitButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitButton.Click
        LogOut()
        End
    End Sub 'ExitButton Click

    Private Sub ClearButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClearButton.Click
        ' Clears only the displayed history; nothing is sent to the server.
        InMessageBox.Clear()
    End Sub 'ClearButton Clicke

    ''' <summary>
    ''' Also raised while New restores the saved AutoLogin state, which is how an automatic login
    ''' starts. Ticking the box while connected only saves the choice; ticking it while disconnected
    ''' with both fields filled logs in. Every other path saves the new state at the end.
    ''' </summary>
    Private Sub AutoLoginBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoLoginBox.CheckedChanged
        If AutoLoginBox.CheckState = CheckState.Checked Then
            ' remember auto login preference only

            If connected Then
                SaveSetting("Torrador Chat", "settings", "AutoLogin", AutoLoginBox.CheckState)
                Return
            End If
            If (LoginBox.Text <> "") And (PasswordBox.Text <> "") Then
                LogIn()
            End If
        End If
        SaveSetting("Torrador Chat", "settings", "AutoLogin", AutoLoginBox.CheckState)
        Return
    End Sub 'AutoLoginBox CheckedChanged

End Class
