<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Button_Stop = New System.Windows.Forms.Button()
        Me.L_Info = New System.Windows.Forms.Label()
        Me.l_time = New System.Windows.Forms.Label()
        Me.pbRight = New System.Windows.Forms.ProgressBar()
        Me.pbLeft = New System.Windows.Forms.ProgressBar()
        Me.Button_Play = New System.Windows.Forms.Button()
        Me.Timer_progress = New System.Windows.Forms.Timer(Me.components)
        Me.P_Titelbar = New System.Windows.Forms.PictureBox()
        Me.P_Close = New System.Windows.Forms.PictureBox()
        Me.P_Cover = New System.Windows.Forms.PictureBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.P_Play = New System.Windows.Forms.PictureBox()
        Me.P_Stop = New System.Windows.Forms.PictureBox()
        Me.P_Spectrum = New System.Windows.Forms.PictureBox()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Menu_Item_Show = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_Item_Settings = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu_Item_Exit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Menu_Item_About = New System.Windows.Forms.ToolStripMenuItem()
        Me.L_StationName = New System.Windows.Forms.Label()
        Me.P_button_back = New System.Windows.Forms.PictureBox()
        Me.P_button_next = New System.Windows.Forms.PictureBox()
        Me.P_Min = New System.Windows.Forms.PictureBox()
        Me.P_Custom_1 = New System.Windows.Forms.PictureBox()
        Me.P_Custom_2 = New System.Windows.Forms.PictureBox()
        Me.Ticker1 = New RadioPlayer.Ticker()
        CType(Me.P_Titelbar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P_Close, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P_Cover, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P_Play, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P_Stop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P_Spectrum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.P_button_back, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P_button_next, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P_Min, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P_Custom_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P_Custom_2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button_Stop
        '
        Me.Button_Stop.Enabled = False
        Me.Button_Stop.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button_Stop.Location = New System.Drawing.Point(724, 52)
        Me.Button_Stop.Name = "Button_Stop"
        Me.Button_Stop.Size = New System.Drawing.Size(52, 23)
        Me.Button_Stop.TabIndex = 7
        Me.Button_Stop.Text = "Stop"
        '
        'L_Info
        '
        Me.L_Info.Location = New System.Drawing.Point(287, 184)
        Me.L_Info.Name = "L_Info"
        Me.L_Info.Size = New System.Drawing.Size(244, 28)
        Me.L_Info.TabIndex = 28
        Me.L_Info.Text = "Information"
        Me.L_Info.Visible = False
        '
        'l_time
        '
        Me.l_time.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.l_time.Location = New System.Drawing.Point(298, 74)
        Me.l_time.Name = "l_time"
        Me.l_time.Size = New System.Drawing.Size(65, 14)
        Me.l_time.TabIndex = 33
        Me.l_time.Text = "00:00:00"
        '
        'pbRight
        '
        Me.pbRight.Location = New System.Drawing.Point(118, 265)
        Me.pbRight.Maximum = 8192
        Me.pbRight.Name = "pbRight"
        Me.pbRight.Size = New System.Drawing.Size(208, 12)
        Me.pbRight.Step = 0
        Me.pbRight.TabIndex = 35
        '
        'pbLeft
        '
        Me.pbLeft.Location = New System.Drawing.Point(118, 249)
        Me.pbLeft.Maximum = 8192
        Me.pbLeft.Name = "pbLeft"
        Me.pbLeft.Size = New System.Drawing.Size(208, 12)
        Me.pbLeft.Step = 0
        Me.pbLeft.TabIndex = 34
        '
        'Button_Play
        '
        Me.Button_Play.Location = New System.Drawing.Point(632, 49)
        Me.Button_Play.Name = "Button_Play"
        Me.Button_Play.Size = New System.Drawing.Size(67, 26)
        Me.Button_Play.TabIndex = 39
        Me.Button_Play.Text = "Play"
        Me.Button_Play.UseVisualStyleBackColor = True
        '
        'Timer_progress
        '
        Me.Timer_progress.Interval = 50
        '
        'P_Titelbar
        '
        Me.P_Titelbar.Location = New System.Drawing.Point(599, 145)
        Me.P_Titelbar.Name = "P_Titelbar"
        Me.P_Titelbar.Size = New System.Drawing.Size(100, 50)
        Me.P_Titelbar.TabIndex = 40
        Me.P_Titelbar.TabStop = False
        '
        'P_Close
        '
        Me.P_Close.Location = New System.Drawing.Point(724, 23)
        Me.P_Close.Name = "P_Close"
        Me.P_Close.Size = New System.Drawing.Size(59, 31)
        Me.P_Close.TabIndex = 41
        Me.P_Close.TabStop = False
        '
        'P_Cover
        '
        Me.P_Cover.Image = CType(resources.GetObject("P_Cover.Image"), System.Drawing.Image)
        Me.P_Cover.Location = New System.Drawing.Point(17, 116)
        Me.P_Cover.Name = "P_Cover"
        Me.P_Cover.Size = New System.Drawing.Size(143, 121)
        Me.P_Cover.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.P_Cover.TabIndex = 44
        Me.P_Cover.TabStop = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.ForeColor = System.Drawing.Color.Red
        Me.ProgressBar1.Location = New System.Drawing.Point(63, 116)
        Me.ProgressBar1.MarqueeAnimationSpeed = 0
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(263, 16)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 45
        Me.ProgressBar1.Value = 80
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'P_Play
        '
        Me.P_Play.Location = New System.Drawing.Point(86, 298)
        Me.P_Play.Name = "P_Play"
        Me.P_Play.Size = New System.Drawing.Size(100, 50)
        Me.P_Play.TabIndex = 46
        Me.P_Play.TabStop = False
        '
        'P_Stop
        '
        Me.P_Stop.Location = New System.Drawing.Point(241, 298)
        Me.P_Stop.Name = "P_Stop"
        Me.P_Stop.Size = New System.Drawing.Size(100, 50)
        Me.P_Stop.TabIndex = 47
        Me.P_Stop.TabStop = False
        '
        'P_Spectrum
        '
        Me.P_Spectrum.Location = New System.Drawing.Point(28, 64)
        Me.P_Spectrum.Name = "P_Spectrum"
        Me.P_Spectrum.Size = New System.Drawing.Size(70, 46)
        Me.P_Spectrum.TabIndex = 48
        Me.P_Spectrum.TabStop = False
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "StreamPlayer"
        Me.NotifyIcon1.Visible = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Menu_Item_Show, Me.Menu_Item_Settings, Me.Menu_Item_Exit, Me.ToolStripSeparator1, Me.Menu_Item_About})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(146, 98)
        '
        'Menu_Item_Show
        '
        Me.Menu_Item_Show.Name = "Menu_Item_Show"
        Me.Menu_Item_Show.Size = New System.Drawing.Size(145, 22)
        Me.Menu_Item_Show.Text = "Anzeigen"
        '
        'Menu_Item_Settings
        '
        Me.Menu_Item_Settings.Name = "Menu_Item_Settings"
        Me.Menu_Item_Settings.Size = New System.Drawing.Size(145, 22)
        Me.Menu_Item_Settings.Text = "Einstellungen"
        '
        'Menu_Item_Exit
        '
        Me.Menu_Item_Exit.Name = "Menu_Item_Exit"
        Me.Menu_Item_Exit.Size = New System.Drawing.Size(145, 22)
        Me.Menu_Item_Exit.Text = "Beenden"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(142, 6)
        '
        'Menu_Item_About
        '
        Me.Menu_Item_About.Name = "Menu_Item_About"
        Me.Menu_Item_About.Size = New System.Drawing.Size(145, 22)
        Me.Menu_Item_About.Text = "über"
        '
        'L_StationName
        '
        Me.L_StationName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_StationName.Location = New System.Drawing.Point(104, 75)
        Me.L_StationName.Name = "L_StationName"
        Me.L_StationName.Size = New System.Drawing.Size(68, 13)
        Me.L_StationName.TabIndex = 51
        Me.L_StationName.Text = "StationName"
        Me.L_StationName.UseMnemonic = False
        '
        'P_button_back
        '
        Me.P_button_back.Location = New System.Drawing.Point(465, 311)
        Me.P_button_back.Name = "P_button_back"
        Me.P_button_back.Size = New System.Drawing.Size(95, 26)
        Me.P_button_back.TabIndex = 53
        Me.P_button_back.TabStop = False
        '
        'P_button_next
        '
        Me.P_button_next.Location = New System.Drawing.Point(583, 311)
        Me.P_button_next.Name = "P_button_next"
        Me.P_button_next.Size = New System.Drawing.Size(95, 26)
        Me.P_button_next.TabIndex = 54
        Me.P_button_next.TabStop = False
        '
        'P_Min
        '
        Me.P_Min.Location = New System.Drawing.Point(640, 23)
        Me.P_Min.Name = "P_Min"
        Me.P_Min.Size = New System.Drawing.Size(59, 31)
        Me.P_Min.TabIndex = 56
        Me.P_Min.TabStop = False
        '
        'P_Custom_1
        '
        Me.P_Custom_1.Location = New System.Drawing.Point(290, 394)
        Me.P_Custom_1.Name = "P_Custom_1"
        Me.P_Custom_1.Size = New System.Drawing.Size(95, 26)
        Me.P_Custom_1.TabIndex = 57
        Me.P_Custom_1.TabStop = False
        '
        'P_Custom_2
        '
        Me.P_Custom_2.Location = New System.Drawing.Point(408, 394)
        Me.P_Custom_2.Name = "P_Custom_2"
        Me.P_Custom_2.Size = New System.Drawing.Size(95, 26)
        Me.P_Custom_2.TabIndex = 58
        Me.P_Custom_2.TabStop = False
        '
        'Ticker1
        '
        Me.Ticker1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Ticker1.Font = New System.Drawing.Font("Microsoft Sans Serif", 19.0!)
        Me.Ticker1.Location = New System.Drawing.Point(356, 145)
        Me.Ticker1.Margin = New System.Windows.Forms.Padding(1)
        Me.Ticker1.MarqueeText = "Bitte Sender starten"
        Me.Ticker1.Name = "Ticker1"
        Me.Ticker1.ScrollLeftToRight = RadioPlayer.Ticker.Direction.Left
        Me.Ticker1.ScrollSpeed = 5
        Me.Ticker1.ShadowColor = System.Drawing.Color.White
        Me.Ticker1.ShadowPositionX = 0
        Me.Ticker1.ShadowPositionY = 3
        Me.Ticker1.Size = New System.Drawing.Size(161, 37)
        Me.Ticker1.TabIndex = 55
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.P_Custom_2)
        Me.Controls.Add(Me.P_Custom_1)
        Me.Controls.Add(Me.P_Min)
        Me.Controls.Add(Me.Ticker1)
        Me.Controls.Add(Me.P_button_next)
        Me.Controls.Add(Me.P_button_back)
        Me.Controls.Add(Me.L_StationName)
        Me.Controls.Add(Me.P_Spectrum)
        Me.Controls.Add(Me.P_Stop)
        Me.Controls.Add(Me.P_Play)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.P_Cover)
        Me.Controls.Add(Me.P_Close)
        Me.Controls.Add(Me.P_Titelbar)
        Me.Controls.Add(Me.Button_Play)
        Me.Controls.Add(Me.pbRight)
        Me.Controls.Add(Me.pbLeft)
        Me.Controls.Add(Me.l_time)
        Me.Controls.Add(Me.L_Info)
        Me.Controls.Add(Me.Button_Stop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "StreamPlayer"
        CType(Me.P_Titelbar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P_Close, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P_Cover, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P_Play, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P_Stop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P_Spectrum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.P_button_back, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P_button_next, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P_Min, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P_Custom_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P_Custom_2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button_Stop As Button
    Friend WithEvents L_Info As Label
    Friend WithEvents l_time As Label
    Friend WithEvents pbRight As ProgressBar
    Friend WithEvents pbLeft As ProgressBar
    Friend WithEvents Button_Play As Button
    Friend WithEvents Timer_progress As Timer
    Friend WithEvents P_Titelbar As PictureBox
    Friend WithEvents P_Close As PictureBox
    Friend WithEvents P_Cover As PictureBox
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents P_Play As PictureBox
    Friend WithEvents P_Stop As PictureBox
    Friend WithEvents P_Spectrum As PictureBox
    Friend WithEvents NotifyIcon1 As NotifyIcon
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents Menu_Item_Show As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents Menu_Item_About As ToolStripMenuItem
    Friend WithEvents Menu_Item_Exit As ToolStripMenuItem
    Friend WithEvents L_StationName As Label
    Friend WithEvents P_button_next As PictureBox
    Friend WithEvents P_button_back As PictureBox
    Friend WithEvents Ticker1 As Ticker
    Friend WithEvents P_Min As PictureBox
    Friend WithEvents Menu_Item_Settings As ToolStripMenuItem
    Friend WithEvents P_Custom_1 As PictureBox
    Friend WithEvents P_Custom_2 As PictureBox
End Class
