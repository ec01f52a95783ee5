Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub 'Dispose

    Private components As System.ComponentModel.IContainer

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LoginBox As System.Windows.Forms.TextBox
    Friend WithEvents PasswordBox As System.Windows.Forms.TextBox
    Friend WithEvents UsersBox As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents OutMessageBox As System.Windows.Forms.TextBox
    Friend WithEvents SendButton As System.Windows.Forms.Button
    Friend WithEvents LoginButton As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LogoutButton As System.Windows.Forms.Button
    Friend WithEvents InMessageBox As System.Windows.Forms.RichTextBox
    Friend WithEvents SaveLoginBox As System.Windows.Forms.CheckBox
    Friend WithEvents ExitButton As System.Windows.Forms.Button
    Friend WithEvents ClearButton As System.Windows.Forms.Button
    Friend WithEvents AutoLoginBox As System.Windows.Forms.CheckBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MainForm))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.LoginBox = New System.Windows.Forms.TextBox
        Me.PasswordBox = New System.Windows.Forms.TextBox
        Me.UsersBox = New System.Windows.Forms.CheckedListBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.OutMessageBox = New System.Windows.Forms.TextBox
        Me.SendButton = New System.Windows.Forms.Button
        Me.LoginButton = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.LogoutButton = New System.Windows.Forms.Button
        Me.InMessageBox = New System.Windows.Forms.RichTextBox
        Me.SaveLoginBox = New System.Windows.Forms.CheckBox
        Me.ExitButton = New System.Windows.Forms.Button
        Me.ClearButton = New System.Windows.Forms.Button
        Me.AutoLoginBox = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 24)
        Me.Label1.TabIndex = 100
        Me.Label1.Text = "Login:"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(232, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 24)
        Me.Label2.TabIndex = 101
        Me.Label2.Text = "Password:"
        '
        'LoginBox
        '
        Me.LoginBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LoginBox.Location = New System.Drawing.Point(72, 24)
        Me.LoginBox.Name = "LoginBox"
        Me.LoginBox.Size = New System.Drawing.Size(152, 26)
        Me.LoginBox.TabIndex = 0
        Me.LoginBox.Text = ""
        '
        'PasswordBox
        '
        Me.PasswordBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PasswordBox.Location = New System.Drawing.Point(320, 24)
        Me.PasswordBox.Name = "PasswordBox"
        Me.PasswordBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PasswordBox.Size = New System.Drawing.Size(152, 26)
        Me.PasswordBox.TabIndex = 1
        Me.PasswordBox.Text = ""
        '
        'UsersBox
        '
        Me.UsersBox.CheckOnClick = True
        Me.UsersBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsersBox.Location = New System.Drawing.Point(488, 120)
        Me.UsersBox.Name = "UsersBox"
        Me.UsersBox.Size = New System.Drawing.Size(168, 191)
        Me.UsersBox.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(504, 96)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(136, 24)
        Me.Label3.TabIndex = 103
        Me.Label3.Text = "Users Logged In"
        '
        'OutMessageBox
        '
        Me.OutMessageBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OutMessageBox.Location = New System.Drawing.Point(72, 336)
        Me.OutMessageBox.Name = "OutMessageBox"
        Me.OutMessageBox.Size = New System.Drawing.Size(576, 26)
        Me.OutMessageBox.TabIndex = 5
        Me.OutMessageBox.Text = ""
        '
        'SendButton
        '
        Me.SendButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SendButton.Location = New System.Drawing.Point(8, 336)
        Me.SendButton.Name = "SendButton"
        Me.SendButton.Size = New System.Drawing.Size(56, 24)
        Me.SendButton.TabIndex = 6
        Me.SendButton.Text = "SEND"
        '
        'LoginButton
        '
        Me.LoginButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LoginButton.Location = New System.Drawing.Point(488, 24)
        Me.LoginButton.Name = "LoginButton"
        Me.LoginButton.Size = New System.Drawing.Size(80, 32)
        Me.LoginButton.TabIndex = 3
        Me.LoginButton.Text = "LOGIN"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(72, 320)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(136, 16)
        Me.Label4.TabIndex = 107
        Me.Label4.Text = "Enter Your Message:"
        '
        'LogoutButton
        '
        Me.LogoutButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LogoutButton.Location = New System.Drawing.Point(584, 24)
        Me.LogoutButton.Name = "LogoutButton"
        Me.LogoutButton.Size = New System.Drawing.Size(80, 32)
        Me.LogoutButton.TabIndex = 8
        Me.LogoutButton.Text = "LOGOUT"
        '
        'InMessageBox
        '
        Me.InMessageBox.BackColor = System.Drawing.Color.Beige
        Me.InMessageBox.Location = New System.Drawing.Point(8, 80)
        Me.InMessageBox.Name = "InMessageBox"
        Me.InMessageBox.ReadOnly = True
        Me.InMessageBox.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.InMessageBox.Size = New System.Drawing.Size(472, 232)
        Me.InMessageBox.TabIndex = 108
        Me.InMessageBox.TabStop = False
        Me.InMessageBox.Text = ""
        '
        'SaveLoginBox
        '
        Me.SaveLoginBox.Location = New System.Drawing.Point(40, 56)
        Me.SaveLoginBox.Name = "SaveLoginBox"
        Me.SaveLoginBox.Size = New System.Drawing.Size(200, 24)
        Me.SaveLoginBox.TabIndex = 110
        Me.SaveLoginBox.Text = "Save Login Information"
        '
        'ExitButton
        '
        Me.ExitButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExitButton.Location = New System.Drawing.Point(584, 64)
        Me.ExitButton.Name = "ExitButton"
        Me.ExitButton.Size = New System.Drawing.Size(80, 32)
        Me.ExitButton.TabIndex = 111
        Me.ExitButton.Text = "EXIT"
        '
        'ClearButton
        '
        Me.ClearButton.Location = New System.Drawing.Point(488, 64)
        Me.ClearButton.Name = "ClearButton"
        Me.ClearButton.Size = New System.Drawing.Size(80, 32)
        Me.ClearButton.TabIndex = 112
        Me.ClearButton.Text = "CLEAR"
        '
        'AutoLoginBox
        '
        Me.AutoLoginBox.Location = New System.Drawing.Point(272, 56)
        Me.AutoLoginBox.Name = "AutoLoginBox"
        Me.AutoLoginBox.Size = New System.Drawing.Size(168, 24)
        Me.AutoLoginBox.TabIndex = 113
        Me.AutoLoginBox.Text = "Automatically Login"
        '
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(8, 17)
        Me.ClientSize = New System.Drawing.Size(672, 374)
        Me.Controls.Add(Me.AutoLoginBox)
        Me.Controls.Add(Me.ClearButton)
        Me.Controls.Add(Me.ExitButton)
        Me.Controls.Add(Me.SaveLoginBox)
        Me.Controls.Add(Me.InMessageBox)
        Me.Controls.Add(Me.LogoutButton)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.LoginButton)
        Me.Controls.Add(Me.SendButton)
        Me.Controls.Add(Me.OutMessageBox)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.UsersBox)
        Me.Controls.Add(Me.PasswordBox)
        Me.Controls.Add(Me.LoginBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.Name = "MainForm"
        Me.Text = "Torrador Computer Software Chat"
        Me.ResumeLayout(False)

    End Sub 'InitializeComponent

End Class
