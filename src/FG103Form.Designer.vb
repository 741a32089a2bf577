<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FG103Form
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.RS232 = New System.IO.Ports.SerialPort(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ComPortSelectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ComPortComboBox = New System.Windows.Forms.ToolStripComboBox()
        Me.ComOpenMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FGGroupBox = New System.Windows.Forms.GroupBox()
        Me.GetTimeLabel = New System.Windows.Forms.Label()
        Me.CountUnitLabel = New System.Windows.Forms.Label()
        Me.DutyValueLabel = New System.Windows.Forms.Label()
        Me.DutyLabel = New System.Windows.Forms.Label()
        Me.FG103Panel = New System.Windows.Forms.Panel()
        Me.HzButton = New System.Windows.Forms.Button()
        Me.KHzButton = New System.Windows.Forms.Button()
        Me.MHzButton = New System.Windows.Forms.Button()
        Me.PeriodButton = New System.Windows.Forms.Button()
        Me.CounterButton = New System.Windows.Forms.Button()
        Me.WaveButton = New System.Windows.Forms.Button()
        Me.DBButton = New System.Windows.Forms.Button()
        Me.EXAMButton = New System.Windows.Forms.Button()
        Me.SweepButton = New System.Windows.Forms.Button()
        Me.LoglinButton = New System.Windows.Forms.Button()
        Me.FMButton = New System.Windows.Forms.Button()
        Me.AMButton = New System.Windows.Forms.Button()
        Me.DutyHScrollBar = New System.Windows.Forms.HScrollBar()
        Me.EnterButton = New System.Windows.Forms.Button()
        Me.ExitButton = New System.Windows.Forms.Button()
        Me.FunctionLabel = New System.Windows.Forms.Label()
        Me.CounterLabel = New System.Windows.Forms.Label()
        Me.FreqUnitLabel = New System.Windows.Forms.Label()
        Me.DBLabel = New System.Windows.Forms.Label()
        Me.FrequencyValue = New System.Windows.Forms.TextBox()
        Me.WaveLabel = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.FGGroupBox.SuspendLayout()
        Me.FG103Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'RS232
        '
        Me.RS232.BaudRate = 115200
        Me.RS232.Parity = System.IO.Ports.Parity.Odd
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ComPortSelectToolStripMenuItem, Me.ComOpenMenu, Me.AboutToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(805, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ComPortSelectToolStripMenuItem
        '
        Me.ComPortSelectToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ComPortComboBox})
        Me.ComPortSelectToolStripMenuItem.Name = "ComPortSelectToolStripMenuItem"
        Me.ComPortSelectToolStripMenuItem.Size = New System.Drawing.Size(70, 20)
        Me.ComPortSelectToolStripMenuItem.Text = "Com Select"
        '
        'ComPortComboBox
        '
        Me.ComPortComboBox.Name = "ComPortComboBox"
        Me.ComPortComboBox.Size = New System.Drawing.Size(75, 20)
        Me.ComPortComboBox.Text = "None"
        '
        'ComOpenMenu
        '
        Me.ComOpenMenu.Name = "ComOpenMenu"
        Me.ComOpenMenu.Size = New System.Drawing.Size(68, 20)
        Me.ComOpenMenu.Text = "Com Open"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(46, 20)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(115, 20)
        Me.ToolStripMenuItem1.Text = "ToolStripMenuItem1"
        '
        'FGGroupBox
        '
        Me.FGGroupBox.Controls.Add(Me.GetTimeLabel)
        Me.FGGroupBox.Controls.Add(Me.CountUnitLabel)
        Me.FGGroupBox.Controls.Add(Me.DutyValueLabel)
        Me.FGGroupBox.Controls.Add(Me.DutyLabel)
        Me.FGGroupBox.Controls.Add(Me.FG103Panel)
        Me.FGGroupBox.Controls.Add(Me.DutyHScrollBar)
        Me.FGGroupBox.Controls.Add(Me.EnterButton)
        Me.FGGroupBox.Controls.Add(Me.ExitButton)
        Me.FGGroupBox.Controls.Add(Me.FunctionLabel)
        Me.FGGroupBox.Controls.Add(Me.CounterLabel)
        Me.FGGroupBox.Controls.Add(Me.FreqUnitLabel)
        Me.FGGroupBox.Controls.Add(Me.DBLabel)
        Me.FGGroupBox.Controls.Add(Me.FrequencyValue)
        Me.FGGroupBox.Controls.Add(Me.WaveLabel)
        Me.FGGroupBox.Location = New System.Drawing.Point(17, 34)
        Me.FGGroupBox.Name = "FGGroupBox"
        Me.FGGroupBox.Size = New System.Drawing.Size(778, 256)
        Me.FGGroupBox.TabIndex = 2
        Me.FGGroupBox.TabStop = False
        Me.FGGroupBox.Text = "Control"
        '
        'GetTimeLabel
        '
        Me.GetTimeLabel.Enabled = False
        Me.GetTimeLabel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GetTimeLabel.Location = New System.Drawing.Point(185, 27)
        Me.GetTimeLabel.Name = "GetTimeLabel"
        Me.GetTimeLabel.Size = New System.Drawing.Size(136, 24)
        Me.GetTimeLabel.TabIndex = 30
        Me.GetTimeLabel.Text = "Get Time ="
        '
        'CountUnitLabel
        '
        Me.CountUnitLabel.AutoSize = True
        Me.CountUnitLabel.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CountUnitLabel.Location = New System.Drawing.Point(265, 98)
        Me.CountUnitLabel.Name = "CountUnitLabel"
        Me.CountUnitLabel.Size = New System.Drawing.Size(59, 29)
        Me.CountUnitLabel.TabIndex = 29
        Me.CountUnitLabel.Text = "KHz"
        Me.CountUnitLabel.Visible = False
        '
        'DutyValueLabel
        '
        Me.DutyValueLabel.AutoSize = True
        Me.DutyValueLabel.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DutyValueLabel.Location = New System.Drawing.Point(619, 192)
        Me.DutyValueLabel.Name = "DutyValueLabel"
        Me.DutyValueLabel.Size = New System.Drawing.Size(27, 19)
        Me.DutyValueLabel.TabIndex = 28
        Me.DutyValueLabel.Text = "50"
        '
        'DutyLabel
        '
        Me.DutyLabel.AutoSize = True
        Me.DutyLabel.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DutyLabel.Location = New System.Drawing.Point(369, 192)
        Me.DutyLabel.Name = "DutyLabel"
        Me.DutyLabel.Size = New System.Drawing.Size(214, 18)
        Me.DutyLabel.TabIndex = 27
        Me.DutyLabel.Text = "Square wave duty cycle value:"
        '
        'FG103Panel
        '
        Me.FG103Panel.Controls.Add(Me.HzButton)
        Me.FG103Panel.Controls.Add(Me.KHzButton)
        Me.FG103Panel.Controls.Add(Me.MHzButton)
        Me.FG103Panel.Controls.Add(Me.PeriodButton)
        Me.FG103Panel.Controls.Add(Me.CounterButton)
        Me.FG103Panel.Controls.Add(Me.WaveButton)
        Me.FG103Panel.Controls.Add(Me.DBButton)
        Me.FG103Panel.Controls.Add(Me.EXAMButton)
        Me.FG103Panel.Controls.Add(Me.SweepButton)
        Me.FG103Panel.Controls.Add(Me.LoglinButton)
        Me.FG103Panel.Controls.Add(Me.FMButton)
        Me.FG103Panel.Controls.Add(Me.AMButton)
        Me.FG103Panel.Location = New System.Drawing.Point(343, 11)
        Me.FG103Panel.Name = "FG103Panel"
        Me.FG103Panel.Size = New System.Drawing.Size(327, 171)
        Me.FG103Panel.TabIndex = 1
        '
        'HzButton
        '
        Me.HzButton.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HzButton.Location = New System.Drawing.Point(256, 121)
        Me.HzButton.Name = "HzButton"
        Me.HzButton.Size = New System.Drawing.Size(68, 37)
        Me.HzButton.TabIndex = 10
        Me.HzButton.Text = "Hz"
        Me.HzButton.UseVisualStyleBackColor = True
        '
        'KHzButton
        '
        Me.KHzButton.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KHzButton.Location = New System.Drawing.Point(256, 66)
        Me.KHzButton.Name = "KHzButton"
        Me.KHzButton.Size = New System.Drawing.Size(68, 37)
        Me.KHzButton.TabIndex = 9
        Me.KHzButton.Text = "KHz"
        Me.KHzButton.UseVisualStyleBackColor = True
        '
        'MHzButton
        '
        Me.MHzButton.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MHzButton.Location = New System.Drawing.Point(256, 11)
        Me.MHzButton.Name = "MHzButton"
        Me.MHzButton.Size = New System.Drawing.Size(68, 37)
        Me.MHzButton.TabIndex = 5
        Me.MHzButton.Text = "MHz"
        Me.MHzButton.UseVisualStyleBackColor = True
        '
        'PeriodButton
        '
        Me.PeriodButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PeriodButton.Location = New System.Drawing.Point(172, 122)
        Me.PeriodButton.Name = "PeriodButton"
        Me.PeriodButton.Size = New System.Drawing.Size(68, 37)
        Me.PeriodButton.TabIndex = 8
        Me.PeriodButton.Text = "Period"
        Me.PeriodButton.UseVisualStyleBackColor = True
        '
        'CounterButton
        '
        Me.CounterButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CounterButton.Location = New System.Drawing.Point(172, 66)
        Me.CounterButton.Name = "CounterButton"
        Me.CounterButton.Size = New System.Drawing.Size(68, 37)
        Me.CounterButton.TabIndex = 5
        Me.CounterButton.Text = "Counter"
        Me.CounterButton.UseVisualStyleBackColor = True
        '
        'WaveButton
        '
        Me.WaveButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WaveButton.Location = New System.Drawing.Point(172, 12)
        Me.WaveButton.Name = "WaveButton"
        Me.WaveButton.Size = New System.Drawing.Size(68, 37)
        Me.WaveButton.TabIndex = 5
        Me.WaveButton.Text = "Wave"
        Me.WaveButton.UseVisualStyleBackColor = True
        '
        'DBButton
        '
        Me.DBButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DBButton.Location = New System.Drawing.Point(3, 122)
        Me.DBButton.Name = "DBButton"
        Me.DBButton.Size = New System.Drawing.Size(68, 37)
        Me.DBButton.TabIndex = 5
        Me.DBButton.Text = "-20dB"
        Me.DBButton.UseVisualStyleBackColor = True
        '
        'EXAMButton
        '
        Me.EXAMButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EXAMButton.Location = New System.Drawing.Point(3, 66)
        Me.EXAMButton.Name = "EXAMButton"
        Me.EXAMButton.Size = New System.Drawing.Size(68, 37)
        Me.EXAMButton.TabIndex = 7
        Me.EXAMButton.Text = "EX-AM"
        Me.EXAMButton.UseVisualStyleBackColor = True
        '
        'SweepButton
        '
        Me.SweepButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SweepButton.Location = New System.Drawing.Point(89, 66)
        Me.SweepButton.Name = "SweepButton"
        Me.SweepButton.Size = New System.Drawing.Size(68, 37)
        Me.SweepButton.TabIndex = 5
        Me.SweepButton.Text = "Sweep"
        Me.SweepButton.UseVisualStyleBackColor = True
        '
        'LoglinButton
        '
        Me.LoglinButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LoglinButton.Location = New System.Drawing.Point(89, 122)
        Me.LoglinButton.Name = "LoglinButton"
        Me.LoglinButton.Size = New System.Drawing.Size(68, 37)
        Me.LoglinButton.TabIndex = 6
        Me.LoglinButton.Text = "Log/Lin"
        Me.LoglinButton.UseVisualStyleBackColor = True
        '
        'FMButton
        '
        Me.FMButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FMButton.Location = New System.Drawing.Point(89, 11)
        Me.FMButton.Name = "FMButton"
        Me.FMButton.Size = New System.Drawing.Size(68, 37)
        Me.FMButton.TabIndex = 5
        Me.FMButton.Text = "FM"
        Me.FMButton.UseVisualStyleBackColor = True
        '
        'AMButton
        '
        Me.AMButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AMButton.Location = New System.Drawing.Point(3, 11)
        Me.AMButton.Name = "AMButton"
        Me.AMButton.Size = New System.Drawing.Size(68, 37)
        Me.AMButton.TabIndex = 4
        Me.AMButton.Text = "AM"
        Me.AMButton.UseVisualStyleBackColor = True
        '
        'DutyHScrollBar
        '
        Me.DutyHScrollBar.Location = New System.Drawing.Point(343, 220)
        Me.DutyHScrollBar.Maximum = 89
        Me.DutyHScrollBar.Minimum = 20
        Me.DutyHScrollBar.Name = "DutyHScrollBar"
        Me.DutyHScrollBar.Size = New System.Drawing.Size(327, 20)
        Me.DutyHScrollBar.TabIndex = 26
        Me.DutyHScrollBar.Value = 50
        '
        'EnterButton
        '
        Me.EnterButton.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EnterButton.Location = New System.Drawing.Point(690, 133)
        Me.EnterButton.Name = "EnterButton"
        Me.EnterButton.Size = New System.Drawing.Size(68, 37)
        Me.EnterButton.TabIndex = 25
        Me.EnterButton.Text = "Enter"
        Me.EnterButton.UseVisualStyleBackColor = True
        '
        'ExitButton
        '
        Me.ExitButton.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExitButton.Location = New System.Drawing.Point(690, 23)
        Me.ExitButton.Name = "ExitButton"
        Me.ExitButton.Size = New System.Drawing.Size(68, 37)
        Me.ExitButton.TabIndex = 24
        Me.ExitButton.Text = "Exit"
        Me.ExitButton.UseVisualStyleBackColor = True
        '
        'FunctionLabel
        '
        Me.FunctionLabel.AutoSize = True
        Me.FunctionLabel.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FunctionLabel.Location = New System.Drawing.Point(28, 26)
        Me.FunctionLabel.Name = "FunctionLabel"
        Me.FunctionLabel.Size = New System.Drawing.Size(0, 24)
        Me.FunctionLabel.TabIndex = 23
        '
        'CounterLabel
        '
        Me.CounterLabel.Font = New System.Drawing.Font("Arial", 48.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CounterLabel.Location = New System.Drawing.Point(6, 59)
        Me.CounterLabel.Name = "CounterLabel"
        Me.CounterLabel.Size = New System.Drawing.Size(250, 81)
        Me.CounterLabel.TabIndex = 22
        Me.CounterLabel.Text = "1000"
        Me.CounterLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FreqUnitLabel
        '
        Me.FreqUnitLabel.AutoSize = True
        Me.FreqUnitLabel.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FreqUnitLabel.Location = New System.Drawing.Point(265, 98)
        Me.FreqUnitLabel.Name = "FreqUnitLabel"
        Me.FreqUnitLabel.Size = New System.Drawing.Size(59, 29)
        Me.FreqUnitLabel.TabIndex = 21
        Me.FreqUnitLabel.Text = "KHz"
        '
        'DBLabel
        '
        Me.DBLabel.AutoSize = True
        Me.DBLabel.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DBLabel.Location = New System.Drawing.Point(252, 158)
        Me.DBLabel.Name = "DBLabel"
        Me.DBLabel.Size = New System.Drawing.Size(69, 24)
        Me.DBLabel.TabIndex = 20
        Me.DBLabel.Text = "-20dB"
        Me.DBLabel.Visible = False
        '
        'FrequencyValue
        '
        Me.FrequencyValue.Font = New System.Drawing.Font("Arial", 48.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrequencyValue.Location = New System.Drawing.Point(20, 59)
        Me.FrequencyValue.Name = "FrequencyValue"
        Me.FrequencyValue.Size = New System.Drawing.Size(236, 81)
        Me.FrequencyValue.TabIndex = 13
        Me.FrequencyValue.Text = "1"
        Me.FrequencyValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'WaveLabel
        '
        Me.WaveLabel.AutoSize = True
        Me.WaveLabel.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WaveLabel.Location = New System.Drawing.Point(192, 27)
        Me.WaveLabel.Name = "WaveLabel"
        Me.WaveLabel.Size = New System.Drawing.Size(98, 24)
        Me.WaveLabel.TabIndex = 19
        Me.WaveLabel.Text = "Sinusoid"
        '
        'Timer1
        '
        '
        'FG103Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(805, 303)
        Me.Controls.Add(Me.FGGroupBox)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FG103Form"
        Me.Text = "Function Generator"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.FGGroupBox.ResumeLayout(False)
        Me.FGGroupBox.PerformLayout()
        Me.FG103Panel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RS232 As System.IO.Ports.SerialPort
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ComPortSelectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ComPortComboBox As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ComOpenMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FGGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents FG103Panel As System.Windows.Forms.Panel
    Friend WithEvents HzButton As System.Windows.Forms.Button
    Friend WithEvents KHzButton As System.Windows.Forms.Button
    Friend WithEvents MHzButton As System.Windows.Forms.Button
    Friend WithEvents PeriodButton As System.Windows.Forms.Button
    Friend WithEvents CounterButton As System.Windows.Forms.Button
    Friend WithEvents WaveButton As System.Windows.Forms.Button
    Friend WithEvents DBButton As System.Windows.Forms.Button
    Friend WithEvents EXAMButton As System.Windows.Forms.Button
    Friend WithEvents SweepButton As System.Windows.Forms.Button
    Friend WithEvents LoglinButton As System.Windows.Forms.Button
    Friend WithEvents FMButton As System.Windows.Forms.Button
    Friend WithEvents AMButton As System.Windows.Forms.Button
    Friend WithEvents DutyValueLabel As System.Windows.Forms.Label
    Friend WithEvents DutyLabel As System.Windows.Forms.Label
    Friend WithEvents DutyHScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents EnterButton As System.Windows.Forms.Button
    Friend WithEvents ExitButton As System.Windows.Forms.Button
    Public WithEvents FrequencyValue As System.Windows.Forms.TextBox
    Public WithEvents FunctionLabel As System.Windows.Forms.Label
    Public WithEvents CounterLabel As System.Windows.Forms.Label
    Public WithEvents FreqUnitLabel As System.Windows.Forms.Label
    Public WithEvents DBLabel As System.Windows.Forms.Label
    Public WithEvents WaveLabel As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents CountUnitLabel As System.Windows.Forms.Label
    Public WithEvents GetTimeLabel As System.Windows.Forms.Label
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
