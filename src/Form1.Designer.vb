<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents ButtStop As System.Windows.Forms.Button
    Public WithEvents ButtDo As System.Windows.Forms.Button
    Public WithEvents LabelAusgabe As System.Windows.Forms.Label

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ButtStop = New System.Windows.Forms.Button()
        Me.ButtDo = New System.Windows.Forms.Button()
        Me.LabelAusgabe = New System.Windows.Forms.Label()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.CheckLog = New System.Windows.Forms.CheckBox()
        Me.OpenConfigFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.SaveConfigFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.ButtOpenConfig = New System.Windows.Forms.Button()
        Me.ButtSaveConfig = New System.Windows.Forms.Button()
        Me.ButtClose = New System.Windows.Forms.Button()
        Me.ConfigGroupBox = New System.Windows.Forms.GroupBox()
        Me.CheckSaveJpegAsJpg = New System.Windows.Forms.CheckBox()
        Me.CheckCreateWorldFiles = New System.Windows.Forms.CheckBox()
        Me.CheckRebuildTileCache = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CbUrl = New System.Windows.Forms.ComboBox()
        Me.TbDestFolder = New System.Windows.Forms.TextBox()
        Me.TbMaxLevel = New System.Windows.Forms.MaskedTextBox()
        Me.TbMinLevel = New System.Windows.Forms.MaskedTextBox()
        Me.TbOst = New System.Windows.Forms.MaskedTextBox()
        Me.TbWest = New System.Windows.Forms.MaskedTextBox()
        Me.TbSued = New System.Windows.Forms.MaskedTextBox()
        Me.TbNord = New System.Windows.Forms.MaskedTextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SaveFolderDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.ConfigGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtStop
        '
        Me.ButtStop.BackColor = System.Drawing.SystemColors.Control
        Me.ButtStop.Cursor = System.Windows.Forms.Cursors.Default
        Me.ButtStop.Enabled = False
        Me.ButtStop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ButtStop.Location = New System.Drawing.Point(430, 369)
        Me.ButtStop.Name = "ButtStop"
        Me.ButtStop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ButtStop.Size = New System.Drawing.Size(155, 25)
        Me.ButtStop.TabIndex = 13
        Me.ButtStop.Text = "STOP !!!"
        Me.ButtStop.UseVisualStyleBackColor = False
        '
        'ButtDo
        '
        Me.ButtDo.BackColor = System.Drawing.SystemColors.Control
        Me.ButtDo.Cursor = System.Windows.Forms.Cursors.Default
        Me.ButtDo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ButtDo.Location = New System.Drawing.Point(12, 369)
        Me.ButtDo.Name = "ButtDo"
        Me.ButtDo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ButtDo.Size = New System.Drawing.Size(155, 25)
        Me.ButtDo.TabIndex = 11
        Me.ButtDo.Text = "Kopieren"
        Me.ButtDo.UseVisualStyleBackColor = False
        '
        'LabelAusgabe
        '
        Me.LabelAusgabe.BackColor = System.Drawing.SystemColors.Control
        Me.LabelAusgabe.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelAusgabe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAusgabe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelAusgabe.Location = New System.Drawing.Point(12, 331)
        Me.LabelAusgabe.Name = "LabelAusgabe"
        Me.LabelAusgabe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelAusgabe.Size = New System.Drawing.Size(570, 28)
        Me.LabelAusgabe.TabIndex = 0
        '
        'CheckLog
        '
        Me.CheckLog.AutoSize = True
        Me.CheckLog.Location = New System.Drawing.Point(177, 374)
        Me.CheckLog.Name = "CheckLog"
        Me.CheckLog.Size = New System.Drawing.Size(99, 17)
        Me.CheckLog.TabIndex = 12
        Me.CheckLog.Text = "Logfile erstellen"
        Me.CheckLog.UseVisualStyleBackColor = True
        '
        'OpenConfigFileDialog
        '
        Me.OpenConfigFileDialog.FileName = "OpenFileDialog1"
        '
        'ButtOpenConfig
        '
        Me.ButtOpenConfig.BackColor = System.Drawing.SystemColors.Control
        Me.ButtOpenConfig.Cursor = System.Windows.Forms.Cursors.Default
        Me.ButtOpenConfig.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ButtOpenConfig.Location = New System.Drawing.Point(12, 12)
        Me.ButtOpenConfig.Name = "ButtOpenConfig"
        Me.ButtOpenConfig.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ButtOpenConfig.Size = New System.Drawing.Size(155, 25)
        Me.ButtOpenConfig.TabIndex = 0
        Me.ButtOpenConfig.Text = "Konfiguration laden"
        Me.ButtOpenConfig.UseVisualStyleBackColor = False
        '
        'ButtSaveConfig
        '
        Me.ButtSaveConfig.BackColor = System.Drawing.SystemColors.Control
        Me.ButtSaveConfig.Cursor = System.Windows.Forms.Cursors.Default
        Me.ButtSaveConfig.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ButtSaveConfig.Location = New System.Drawing.Point(438, 12)
        Me.ButtSaveConfig.Name = "ButtSaveConfig"
        Me.ButtSaveConfig.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ButtSaveConfig.Size = New System.Drawing.Size(147, 25)
        Me.ButtSaveConfig.TabIndex = 1
        Me.ButtSaveConfig.Text = "Konfiguration speichern"
        Me.ButtSaveConfig.UseVisualStyleBackColor = False
        '
        'ButtClose
        '
        Me.ButtClose.BackColor = System.Drawing.SystemColors.Control
        Me.ButtClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.ButtClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ButtClose.Location = New System.Drawing.Point(303, 369)
        Me.ButtClose.Name = "ButtClose"
        Me.ButtClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ButtClose.Size = New System.Drawing.Size(155, 25)
        Me.ButtClose.TabIndex = 14
        Me.ButtClose.Text = "Beenden"
        Me.ButtClose.UseVisualStyleBackColor = False
        '
        'ConfigGroupBox
        '
        Me.ConfigGroupBox.Controls.Add(Me.CheckSaveJpegAsJpg)
        Me.ConfigGroupBox.Controls.Add(Me.CheckCreateWorldFiles)
        Me.ConfigGroupBox.Controls.Add(Me.CheckRebuildTileCache)
        Me.ConfigGroupBox.Controls.Add(Me.Label6)
        Me.ConfigGroupBox.Controls.Add(Me.Label4)
        Me.ConfigGroupBox.Controls.Add(Me.Label3)
        Me.ConfigGroupBox.Controls.Add(Me.Label2)
        Me.ConfigGroupBox.Controls.Add(Me.CbUrl)
        Me.ConfigGroupBox.Controls.Add(Me.TbDestFolder)
        Me.ConfigGroupBox.Controls.Add(Me.TbMaxLevel)
        Me.ConfigGroupBox.Controls.Add(Me.TbMinLevel)
        Me.ConfigGroupBox.Controls.Add(Me.TbOst)
        Me.ConfigGroupBox.Controls.Add(Me.TbWest)
        Me.ConfigGroupBox.Controls.Add(Me.TbSued)
        Me.ConfigGroupBox.Controls.Add(Me.TbNord)
        Me.ConfigGroupBox.Controls.Add(Me.Label5)
        Me.ConfigGroupBox.Location = New System.Drawing.Point(13, 47)
        Me.ConfigGroupBox.Name = "ConfigGroupBox"
        Me.ConfigGroupBox.Size = New System.Drawing.Size(572, 273)
        Me.ConfigGroupBox.TabIndex = 25
        Me.ConfigGroupBox.TabStop = False
        Me.ConfigGroupBox.Text = "Konfiguration"
        '
        'CheckSaveJpegAsJpg
        '
        Me.CheckSaveJpegAsJpg.AutoSize = True
        Me.CheckSaveJpegAsJpg.Location = New System.Drawing.Point(23, 228)
        Me.CheckSaveJpegAsJpg.Name = "CheckSaveJpegAsJpg"
        Me.CheckSaveJpegAsJpg.Size = New System.Drawing.Size(296, 17)
        Me.CheckSaveJpegAsJpg.TabIndex = 35
        Me.CheckSaveJpegAsJpg.Text = "Jpeg-Files mit der Endung .jpg abspeichern (für AutoCAD)"
        Me.CheckSaveJpegAsJpg.UseVisualStyleBackColor = True
        '
        'CheckCreateWorldFiles
        '
        Me.CheckCreateWorldFiles.AutoSize = True
        Me.CheckCreateWorldFiles.Location = New System.Drawing.Point(23, 205)
        Me.CheckCreateWorldFiles.Name = "CheckCreateWorldFiles"
        Me.CheckCreateWorldFiles.Size = New System.Drawing.Size(241, 17)
        Me.CheckCreateWorldFiles.TabIndex = 34
        Me.CheckCreateWorldFiles.Text = "Worldfiles für die einzelnen Kacheln erzeugen"
        Me.CheckCreateWorldFiles.UseVisualStyleBackColor = True
        '
        'CheckRebuildTileCache
        '
        Me.CheckRebuildTileCache.AutoSize = True
        Me.CheckRebuildTileCache.Location = New System.Drawing.Point(23, 182)
        Me.CheckRebuildTileCache.Name = "CheckRebuildTileCache"
        Me.CheckRebuildTileCache.Size = New System.Drawing.Size(275, 17)
        Me.CheckRebuildTileCache.TabIndex = 28
        Me.CheckRebuildTileCache.Text = "eventuell vorhandene Kacheln neu herunterkopieren"
        Me.CheckRebuildTileCache.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(480, 36)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(27, 13)
        Me.Label6.TabIndex = 33
        Me.Label6.Text = "bis:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(23, 36)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(183, 13)
        Me.Label4.TabIndex = 31
        Me.Label4.Text = "Kartenausschnitt (EPSG 3857):"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(23, 159)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 13)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "Zielverzeichnis:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(23, 133)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(87, 13)
        Me.Label2.TabIndex = 29
        Me.Label2.Text = "Url Tilecache:"
        '
        'CbUrl
        '
        Me.CbUrl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbUrl.FormattingEnabled = True
        Me.CbUrl.Location = New System.Drawing.Point(123, 129)
        Me.CbUrl.Name = "CbUrl"
        Me.CbUrl.Size = New System.Drawing.Size(421, 21)
        Me.CbUrl.TabIndex = 26
        '
        'TbDestFolder
        '
        Me.TbDestFolder.Location = New System.Drawing.Point(122, 156)
        Me.TbDestFolder.Name = "TbDestFolder"
        Me.TbDestFolder.Size = New System.Drawing.Size(421, 20)
        Me.TbDestFolder.TabIndex = 27
        Me.TbDestFolder.Text = "c:\temp\Tilecache"
        '
        'TbMaxLevel
        '
        Me.TbMaxLevel.Location = New System.Drawing.Point(510, 33)
        Me.TbMaxLevel.Mask = "00"
        Me.TbMaxLevel.Name = "TbMaxLevel"
        Me.TbMaxLevel.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TbMaxLevel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TbMaxLevel.Size = New System.Drawing.Size(26, 20)
        Me.TbMaxLevel.TabIndex = 25
        Me.TbMaxLevel.Text = "19"
        Me.TbMaxLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TbMinLevel
        '
        Me.TbMinLevel.Location = New System.Drawing.Point(449, 33)
        Me.TbMinLevel.Mask = "00"
        Me.TbMinLevel.Name = "TbMinLevel"
        Me.TbMinLevel.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TbMinLevel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TbMinLevel.Size = New System.Drawing.Size(26, 20)
        Me.TbMinLevel.TabIndex = 24
        Me.TbMinLevel.Text = "0"
        Me.TbMinLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TbOst
        '
        Me.TbOst.Location = New System.Drawing.Point(285, 59)
        Me.TbOst.Mask = "0000000"
        Me.TbOst.Name = "TbOst"
        Me.TbOst.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TbOst.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TbOst.Size = New System.Drawing.Size(57, 20)
        Me.TbOst.TabIndex = 22
        Me.TbOst.Text = "1150000"
        Me.TbOst.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TbWest
        '
        Me.TbWest.Location = New System.Drawing.Point(159, 59)
        Me.TbWest.Mask = "0000000"
        Me.TbWest.Name = "TbWest"
        Me.TbWest.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TbWest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TbWest.Size = New System.Drawing.Size(57, 20)
        Me.TbWest.TabIndex = 21
        Me.TbWest.Text = "1060000"
        Me.TbWest.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TbSued
        '
        Me.TbSued.Location = New System.Drawing.Point(222, 86)
        Me.TbSued.Mask = "0000000"
        Me.TbSued.Name = "TbSued"
        Me.TbSued.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TbSued.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TbSued.Size = New System.Drawing.Size(57, 20)
        Me.TbSued.TabIndex = 23
        Me.TbSued.Text = "5916000"
        Me.TbSued.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TbNord
        '
        Me.TbNord.Location = New System.Drawing.Point(222, 33)
        Me.TbNord.Mask = "0000000"
        Me.TbNord.Name = "TbNord"
        Me.TbNord.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TbNord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TbNord.Size = New System.Drawing.Size(57, 20)
        Me.TbNord.TabIndex = 20
        Me.TbNord.Text = "6040000"
        Me.TbNord.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(378, 36)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(67, 13)
        Me.Label5.TabIndex = 32
        Me.Label5.Text = "Level von:"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(594, 404)
        Me.Controls.Add(Me.ConfigGroupBox)
        Me.Controls.Add(Me.ButtClose)
        Me.Controls.Add(Me.ButtSaveConfig)
        Me.Controls.Add(Me.ButtOpenConfig)
        Me.Controls.Add(Me.CheckLog)
        Me.Controls.Add(Me.ButtStop)
        Me.Controls.Add(Me.ButtDo)
        Me.Controls.Add(Me.LabelAusgabe)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "Form1"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Basemap-Downloader"
        Me.ConfigGroupBox.ResumeLayout(False)
        Me.ConfigGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents CheckLog As System.Windows.Forms.CheckBox
    Friend WithEvents OpenConfigFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveConfigFileDialog As System.Windows.Forms.SaveFileDialog
    Public WithEvents ButtOpenConfig As System.Windows.Forms.Button
    Public WithEvents ButtSaveConfig As System.Windows.Forms.Button
    Public WithEvents ButtClose As System.Windows.Forms.Button
    Friend WithEvents ConfigGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents CheckRebuildTileCache As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CbUrl As System.Windows.Forms.ComboBox
    Friend WithEvents TbDestFolder As System.Windows.Forms.TextBox
    Friend WithEvents TbMaxLevel As System.Windows.Forms.MaskedTextBox
    Friend WithEvents TbMinLevel As System.Windows.Forms.MaskedTextBox
    Friend WithEvents TbOst As System.Windows.Forms.MaskedTextBox
    Friend WithEvents TbWest As System.Windows.Forms.MaskedTextBox
    Friend WithEvents TbSued As System.Windows.Forms.MaskedTextBox
    Friend WithEvents TbNord As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CheckCreateWorldFiles As System.Windows.Forms.CheckBox
    Friend WithEvents SaveFolderDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents CheckSaveJpegAsJpg As System.Windows.Forms.CheckBox
End Class
