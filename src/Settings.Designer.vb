<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Settings
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.NumericUpDown_Scroll_Speed = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox_Scroll_Left = New System.Windows.Forms.CheckBox()
        Me.CheckBox_Autostart = New System.Windows.Forms.CheckBox()
        Me.CheckBox_Always_Top = New System.Windows.Forms.CheckBox()
        Me.CheckBox_Notification = New System.Windows.Forms.CheckBox()
        Me.Button_OK = New System.Windows.Forms.Button()
        Me.Button_Abbrechen = New System.Windows.Forms.Button()
        CType(Me.NumericUpDown_Scroll_Speed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Lauftext-Geschwindigkeit:"
        '
        'NumericUpDown_Scroll_Speed
        '
        Me.NumericUpDown_Scroll_Speed.Location = New System.Drawing.Point(180, 14)
        Me.NumericUpDown_Scroll_Speed.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_Scroll_Speed.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.NumericUpDown_Scroll_Speed.Name = "NumericUpDown_Scroll_Speed"
        Me.NumericUpDown_Scroll_Speed.Size = New System.Drawing.Size(60, 20)
        Me.NumericUpDown_Scroll_Speed.TabIndex = 0
        Me.NumericUpDown_Scroll_Speed.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'CheckBox_Scroll_Left
        '
        Me.CheckBox_Scroll_Left.AutoSize = True
        Me.CheckBox_Scroll_Left.Location = New System.Drawing.Point(15, 44)
        Me.CheckBox_Scroll_Left.Name = "CheckBox_Scroll_Left"
        Me.CheckBox_Scroll_Left.TabIndex = 1
        Me.CheckBox_Scroll_Left.Text = "Lauftext von links nach rechts"
        '
        'CheckBox_Autostart
        '
        Me.CheckBox_Autostart.AutoSize = True
        Me.CheckBox_Autostart.Location = New System.Drawing.Point(15, 68)
        Me.CheckBox_Autostart.Name = "CheckBox_Autostart"
        Me.CheckBox_Autostart.TabIndex = 2
        Me.CheckBox_Autostart.Text = "Sender beim Start abspielen"
        '
        'CheckBox_Always_Top
        '
        Me.CheckBox_Always_Top.AutoSize = True
        Me.CheckBox_Always_Top.Location = New System.Drawing.Point(15, 92)
        Me.CheckBox_Always_Top.Name = "CheckBox_Always_Top"
        Me.CheckBox_Always_Top.TabIndex = 3
        Me.CheckBox_Always_Top.Text = "Immer im Vordergrund"
        '
        'CheckBox_Notification
        '
        Me.CheckBox_Notification.AutoSize = True
        Me.CheckBox_Notification.Location = New System.Drawing.Point(15, 116)
        Me.CheckBox_Notification.Name = "CheckBox_Notification"
        Me.CheckBox_Notification.TabIndex = 4
        Me.CheckBox_Notification.Text = "Benachrichtigung bei neuem Titel"
        '
        'Button_OK
        '
        Me.Button_OK.Location = New System.Drawing.Point(172, 150)
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.Size = New System.Drawing.Size(90, 26)
        Me.Button_OK.TabIndex = 5
        Me.Button_OK.Text = "OK"
        Me.Button_OK.UseVisualStyleBackColor = True
        '
        'Button_Abbrechen
        '
        Me.Button_Abbrechen.Location = New System.Drawing.Point(15, 150)
        Me.Button_Abbrechen.Name = "Button_Abbrechen"
        Me.Button_Abbrechen.Size = New System.Drawing.Size(90, 26)
        Me.Button_Abbrechen.TabIndex = 6
        Me.Button_Abbrechen.Text = "Abbrechen"
        Me.Button_Abbrechen.UseVisualStyleBackColor = True
        '
        'Settings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(277, 190)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.NumericUpDown_Scroll_Speed)
        Me.Controls.Add(Me.CheckBox_Scroll_Left)
        Me.Controls.Add(Me.CheckBox_Autostart)
        Me.Controls.Add(Me.CheckBox_Always_Top)
        Me.Controls.Add(Me.CheckBox_Notification)
        Me.Controls.Add(Me.Button_OK)
        Me.Controls.Add(Me.Button_Abbrechen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Settings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Einstellungen"
        CType(Me.NumericUpDown_Scroll_Speed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents NumericUpDown_Scroll_Speed As NumericUpDown
    Friend WithEvents CheckBox_Scroll_Left As CheckBox
    Friend WithEvents CheckBox_Autostart As CheckBox
    Friend WithEvents CheckBox_Always_Top As CheckBox
    Friend WithEvents CheckBox_Notification As CheckBox
    Friend WithEvents Button_OK As Button
    Friend WithEvents Button_Abbrechen As Button
End Class
