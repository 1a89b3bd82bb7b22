<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formMain))
        Me.panelBottom = New System.Windows.Forms.Panel
        Me.Button1 = New System.Windows.Forms.Button
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.panelLeft = New System.Windows.Forms.Panel
        Me.comboGlobalCal = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.comboGlobalShunt = New System.Windows.Forms.ComboBox
        Me.buttonExcitationMonitor = New System.Windows.Forms.Button
        Me.buttonExcitationStatus = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.buttonApply = New System.Windows.Forms.Button
        Me.buttonGetInstruments = New System.Windows.Forms.Button
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InstrumentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.panelMain = New System.Windows.Forms.Panel
        Me.contextMenuApply = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ApplyToAllChannelsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ApplyToAllInstrumentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.contextMenuGain = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.contextMenuMux = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.contextMenuFilter = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.contextMenuExcType = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.contextMenuSense = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.contextMenuCompletion = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.contextMenuShunt = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.contextMenuBuffer = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.timerExcitation = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.panelBottom.SuspendLayout()
        Me.panelLeft.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.contextMenuApply.SuspendLayout()
        Me.SuspendLayout()
        '
        'panelBottom
        '
        Me.panelBottom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelBottom.Controls.Add(Me.Button1)
        Me.panelBottom.Controls.Add(Me.TextBox1)
        Me.panelBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panelBottom.Location = New System.Drawing.Point(0, 422)
        Me.panelBottom.Name = "panelBottom"
        Me.panelBottom.Size = New System.Drawing.Size(1052, 26)
        Me.panelBottom.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(400, 8)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(52, 15)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(245, 9)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(77, 20)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.Visible = False
        '
        'panelLeft
        '
        Me.panelLeft.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelLeft.Controls.Add(Me.comboGlobalCal)
        Me.panelLeft.Controls.Add(Me.Label4)
        Me.panelLeft.Controls.Add(Me.Label3)
        Me.panelLeft.Controls.Add(Me.comboGlobalShunt)
        Me.panelLeft.Controls.Add(Me.buttonExcitationMonitor)
        Me.panelLeft.Controls.Add(Me.buttonExcitationStatus)
        Me.panelLeft.Controls.Add(Me.Label2)
        Me.panelLeft.Controls.Add(Me.Label1)
        Me.panelLeft.Controls.Add(Me.buttonApply)
        Me.panelLeft.Controls.Add(Me.buttonGetInstruments)
        Me.panelLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.panelLeft.Location = New System.Drawing.Point(0, 24)
        Me.panelLeft.Name = "panelLeft"
        Me.panelLeft.Size = New System.Drawing.Size(94, 398)
        Me.panelLeft.TabIndex = 2
        '
        'comboGlobalCal
        '
        Me.comboGlobalCal.Enabled = False
        Me.comboGlobalCal.FormattingEnabled = True
        Me.comboGlobalCal.Location = New System.Drawing.Point(8, 222)
        Me.comboGlobalCal.Name = "comboGlobalCal"
        Me.comboGlobalCal.Size = New System.Drawing.Size(72, 21)
        Me.comboGlobalCal.TabIndex = 7
        Me.ToolTip.SetToolTip(Me.comboGlobalCal, "Apply Selected Calibrator Setting To All Instruments")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(5, 206)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Apply Calibrator"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 135)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 26)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Apply Shunt" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "      Cal"
        '
        'comboGlobalShunt
        '
        Me.comboGlobalShunt.Enabled = False
        Me.comboGlobalShunt.FormattingEnabled = True
        Me.comboGlobalShunt.Items.AddRange(New Object() {"None", "Positive", "Negative"})
        Me.comboGlobalShunt.Location = New System.Drawing.Point(7, 164)
        Me.comboGlobalShunt.Name = "comboGlobalShunt"
        Me.comboGlobalShunt.Size = New System.Drawing.Size(74, 21)
        Me.comboGlobalShunt.TabIndex = 5
        Me.ToolTip.SetToolTip(Me.comboGlobalShunt, "Apply Selected Shunt Calibration To All Instruments")
        '
        'buttonExcitationMonitor
        '
        Me.buttonExcitationMonitor.BackColor = System.Drawing.Color.Lime
        Me.buttonExcitationMonitor.Location = New System.Drawing.Point(16, 281)
        Me.buttonExcitationMonitor.Name = "buttonExcitationMonitor"
        Me.buttonExcitationMonitor.Size = New System.Drawing.Size(52, 28)
        Me.buttonExcitationMonitor.TabIndex = 4
        Me.buttonExcitationMonitor.Text = "On"
        Me.buttonExcitationMonitor.UseVisualStyleBackColor = False
        '
        'buttonExcitationStatus
        '
        Me.buttonExcitationStatus.BackColor = System.Drawing.Color.Lime
        Me.buttonExcitationStatus.Location = New System.Drawing.Point(14, 358)
        Me.buttonExcitationStatus.Name = "buttonExcitationStatus"
        Me.buttonExcitationStatus.Size = New System.Drawing.Size(52, 28)
        Me.buttonExcitationStatus.TabIndex = 4
        Me.buttonExcitationStatus.Text = "OK"
        Me.buttonExcitationStatus.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 253)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 26)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Excitation" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "  Monitor"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 329)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 26)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Excitation" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "  Status"
        '
        'buttonApply
        '
        Me.buttonApply.Enabled = False
        Me.buttonApply.Location = New System.Drawing.Point(7, 68)
        Me.buttonApply.Name = "buttonApply"
        Me.buttonApply.Size = New System.Drawing.Size(79, 58)
        Me.buttonApply.TabIndex = 2
        Me.buttonApply.Text = "Apply Settings to All Instruments"
        Me.ToolTip.SetToolTip(Me.buttonApply, "Apply Configuration Settings To All Instruments")
        Me.buttonApply.UseVisualStyleBackColor = True
        '
        'buttonGetInstruments
        '
        Me.buttonGetInstruments.Location = New System.Drawing.Point(7, 15)
        Me.buttonGetInstruments.Name = "buttonGetInstruments"
        Me.buttonGetInstruments.Size = New System.Drawing.Size(80, 37)
        Me.buttonGetInstruments.TabIndex = 0
        Me.buttonGetInstruments.Text = "Query Instruments"
        Me.ToolTip.SetToolTip(Me.buttonGetInstruments, "List Available Instruments")
        Me.buttonGetInstruments.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.InstrumentToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1052, 24)
        Me.MenuStrip1.TabIndex = 3
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.OpenToolStripMenuItem.Text = "Open"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.SaveToolStripMenuItem.Text = "Save"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.SaveAsToolStripMenuItem.Text = "Save As"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'InstrumentToolStripMenuItem
        '
        Me.InstrumentToolStripMenuItem.Name = "InstrumentToolStripMenuItem"
        Me.InstrumentToolStripMenuItem.Size = New System.Drawing.Size(72, 20)
        Me.InstrumentToolStripMenuItem.Text = "Instrument"
        Me.InstrumentToolStripMenuItem.Visible = False
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(56, 20)
        Me.OptionsToolStripMenuItem.Text = "Options"
        Me.OptionsToolStripMenuItem.Visible = False
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        Me.HelpToolStripMenuItem.Visible = False
        '
        'panelMain
        '
        Me.panelMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelMain.Location = New System.Drawing.Point(94, 24)
        Me.panelMain.Name = "panelMain"
        Me.panelMain.Size = New System.Drawing.Size(958, 398)
        Me.panelMain.TabIndex = 4
        '
        'contextMenuApply
        '
        Me.contextMenuApply.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ApplyToAllChannelsToolStripMenuItem, Me.ApplyToAllInstrumentToolStripMenuItem})
        Me.contextMenuApply.Name = "contextMenuApply"
        Me.contextMenuApply.Size = New System.Drawing.Size(284, 48)
        '
        'ApplyToAllChannelsToolStripMenuItem
        '
        Me.ApplyToAllChannelsToolStripMenuItem.Name = "ApplyToAllChannelsToolStripMenuItem"
        Me.ApplyToAllChannelsToolStripMenuItem.Size = New System.Drawing.Size(283, 22)
        Me.ApplyToAllChannelsToolStripMenuItem.Text = "Apply To All Channels On This Instrument"
        '
        'ApplyToAllInstrumentToolStripMenuItem
        '
        Me.ApplyToAllInstrumentToolStripMenuItem.Name = "ApplyToAllInstrumentToolStripMenuItem"
        Me.ApplyToAllInstrumentToolStripMenuItem.Size = New System.Drawing.Size(283, 22)
        Me.ApplyToAllInstrumentToolStripMenuItem.Text = "Apply To All Channels On All Instruments"
        '
        'contextMenuGain
        '
        Me.contextMenuGain.Name = "contextMenuGain"
        Me.contextMenuGain.Size = New System.Drawing.Size(61, 4)
        '
        'contextMenuMux
        '
        Me.contextMenuMux.Name = "contextMenuMux"
        Me.contextMenuMux.Size = New System.Drawing.Size(61, 4)
        '
        'contextMenuFilter
        '
        Me.contextMenuFilter.Name = "contextMenuFilter"
        Me.contextMenuFilter.Size = New System.Drawing.Size(61, 4)
        '
        'contextMenuExcType
        '
        Me.contextMenuExcType.Name = "contextMenuExcType"
        Me.contextMenuExcType.Size = New System.Drawing.Size(61, 4)
        '
        'contextMenuSense
        '
        Me.contextMenuSense.Name = "contextMenuSense"
        Me.contextMenuSense.Size = New System.Drawing.Size(61, 4)
        '
        'contextMenuCompletion
        '
        Me.contextMenuCompletion.Name = "contextMenuCompletion"
        Me.contextMenuCompletion.Size = New System.Drawing.Size(61, 4)
        '
        'contextMenuShunt
        '
        Me.contextMenuShunt.Name = "contextMenuShunt"
        Me.contextMenuShunt.Size = New System.Drawing.Size(61, 4)
        '
        'contextMenuBuffer
        '
        Me.contextMenuBuffer.Name = "contextMenuBuffer"
        Me.contextMenuBuffer.Size = New System.Drawing.Size(61, 4)
        '
        'timerExcitation
        '
        '
        'ToolTip
        '
        '
        'formMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1052, 448)
        Me.Controls.Add(Me.panelMain)
        Me.Controls.Add(Me.panelLeft)
        Me.Controls.Add(Me.panelBottom)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "formMain"
        Me.Text = "Pelrelor 8248AU Instrumentation Amplifier Configurator"
        Me.panelBottom.ResumeLayout(False)
        Me.panelBottom.PerformLayout()
        Me.panelLeft.ResumeLayout(False)
        Me.panelLeft.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.contextMenuApply.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents panelBottom As System.Windows.Forms.Panel
    Friend WithEvents panelLeft As System.Windows.Forms.Panel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents buttonGetInstruments As System.Windows.Forms.Button
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InstrumentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents panelMain As System.Windows.Forms.Panel
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents contextMenuApply As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ApplyToAllChannelsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ApplyToAllInstrumentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents buttonApply As System.Windows.Forms.Button
    Friend WithEvents buttonExcitationMonitor As System.Windows.Forms.Button
    Friend WithEvents buttonExcitationStatus As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents comboGlobalShunt As System.Windows.Forms.ComboBox
    Friend WithEvents contextMenuGain As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents contextMenuMux As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents contextMenuFilter As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents contextMenuExcType As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents contextMenuSense As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents contextMenuCompletion As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents contextMenuShunt As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents contextMenuBuffer As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents comboGlobalCal As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents timerExcitation As System.Windows.Forms.Timer
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip

End Class
