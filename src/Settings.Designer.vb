Partial Class Settings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents ExitButton As System.Windows.Forms.Button
    Friend WithEvents RetryCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ExitCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents IPBox As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PortBox As System.Windows.Forms.TextBox
    Friend WithEvents NadaCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ShowErrorCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ShowMessageCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents FlashCheckBox As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Settings))
        Me.Label1 = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.IPBox = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.RetryCheckBox = New System.Windows.Forms.CheckBox
        Me.ShowErrorCheckBox = New System.Windows.Forms.CheckBox
        Me.ExitCheckBox = New System.Windows.Forms.CheckBox
        Me.SaveButton = New System.Windows.Forms.Button
        Me.ExitButton = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.PortBox = New System.Windows.Forms.TextBox
        Me.NadaCheckBox = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.ShowMessageCheckBox = New System.Windows.Forms.CheckBox
        Me.FlashCheckBox = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(152, 24)
        Me.Label1.TabIndex = 101
        Me.Label1.Text = "Server IP Address:"
        '
        'IPBox
        '
        Me.IPBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IPBox.Location = New System.Drawing.Point(160, 16)
        Me.IPBox.Name = "IPBox"
        Me.IPBox.Size = New System.Drawing.Size(128, 24)
        Me.IPBox.TabIndex = 1
        Me.IPBox.Text = ""
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 96)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(176, 16)
        Me.Label2.TabIndex = 100
        Me.Label2.Text = "If Connection Is Lost:"
        '
        'RetryCheckBox
        '
        Me.RetryCheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RetryCheckBox.Location = New System.Drawing.Point(192, 96)
        Me.RetryCheckBox.Name = "RetryCheckBox"
        Me.RetryCheckBox.Size = New System.Drawing.Size(112, 24)
        Me.RetryCheckBox.TabIndex = 3
        Me.RetryCheckBox.Text = "Attempt Retry"
        '
        'ShowErrorCheckBox
        '
        Me.ShowErrorCheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ShowErrorCheckBox.Location = New System.Drawing.Point(320, 96)
        Me.ShowErrorCheckBox.Name = "ShowErrorCheckBox"
        Me.ShowErrorCheckBox.Size = New System.Drawing.Size(112, 24)
        Me.ShowErrorCheckBox.TabIndex = 4
        Me.ShowErrorCheckBox.Text = "Show Error"
        '
        'ExitCheckBox
        '
        Me.ExitCheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExitCheckBox.Location = New System.Drawing.Point(192, 128)
        Me.ExitCheckBox.Name = "ExitCheckBox"
        Me.ExitCheckBox.Size = New System.Drawing.Size(120, 24)
        Me.ExitCheckBox.TabIndex = 5
        Me.ExitCheckBox.Text = "Exit Program"
        '
        'SaveButton
        '
        Me.SaveButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SaveButton.Location = New System.Drawing.Point(48, 168)
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(112, 32)
        Me.SaveButton.TabIndex = 6
        Me.SaveButton.Text = "SAVE"
        '
        'ExitButton
        '
        Me.ExitButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExitButton.Location = New System.Drawing.Point(264, 168)
        Me.ExitButton.Name = "ExitButton"
        Me.ExitButton.Size = New System.Drawing.Size(112, 32)
        Me.ExitButton.TabIndex = 7
        Me.ExitButton.Text = "EXIT"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(296, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 24)
        Me.Label3.TabIndex = 102
        Me.Label3.Text = "PORT:"
        '
        'PortBox
        '
        Me.PortBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PortBox.Location = New System.Drawing.Point(352, 16)
        Me.PortBox.Name = "PortBox"
        Me.PortBox.Size = New System.Drawing.Size(64, 24)
        Me.PortBox.TabIndex = 2
        Me.PortBox.Text = ""
        '
        'NadaCheckBox
        '
        Me.NadaCheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NadaCheckBox.Location = New System.Drawing.Point(320, 128)
        Me.NadaCheckBox.Name = "NadaCheckBox"
        Me.NadaCheckBox.Size = New System.Drawing.Size(96, 24)
        Me.NadaCheckBox.TabIndex = 103
        Me.NadaCheckBox.Text = "Do Nothing"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(240, 24)
        Me.Label4.TabIndex = 104
        Me.Label4.Text = "Recieving A Message Should:"
        '
        'ShowMessageCheckBox
        '
        Me.ShowMessageCheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ShowMessageCheckBox.Location = New System.Drawing.Point(256, 48)
        Me.ShowMessageCheckBox.Name = "ShowMessageCheckBox"
        Me.ShowMessageCheckBox.Size = New System.Drawing.Size(120, 24)
        Me.ShowMessageCheckBox.TabIndex = 105
        Me.ShowMessageCheckBox.Text = "Show Message"
        '
        'FlashCheckBox
        '
        Me.FlashCheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FlashCheckBox.Location = New System.Drawing.Point(256, 72)
        Me.FlashCheckBox.Name = "FlashCheckBox"
        Me.FlashCheckBox.Size = New System.Drawing.Size(160, 24)
        Me.FlashCheckBox.TabIndex = 106
        Me.FlashCheckBox.Text = "Flash In Taskbar"
        '
        'Settings
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(422, 212)
        Me.Controls.Add(Me.FlashCheckBox)
        Me.Controls.Add(Me.ShowMessageCheckBox)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.NadaCheckBox)
        Me.Controls.Add(Me.PortBox)
        Me.Controls.Add(Me.IPBox)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ExitButton)
        Me.Controls.Add(Me.SaveButton)
        Me.Controls.Add(Me.ExitCheckBox)
        Me.Controls.Add(Me.ShowErrorCheckBox)
        Me.Controls.Add(Me.RetryCheckBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "Settings"
        Me.Text = "Torrador Computer Software Chat"
        Me.ResumeLayout(False)

    End Sub

End Class
