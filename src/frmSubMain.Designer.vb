<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSubMain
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
        Me.lstLabel = New System.Windows.Forms.ListBox()
        Me.lstPlugin = New System.Windows.Forms.ListBox()
        Me.lstBackdrop = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnUp = New System.Windows.Forms.Button()
        Me.btnDown = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnWrite = New System.Windows.Forms.Button()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.txtLabel = New System.Windows.Forms.TextBox()
        Me.cmbBackdrop = New System.Windows.Forms.ComboBox()
        Me.txtPlugin = New System.Windows.Forms.TextBox()
        Me.txtBackDrop = New System.Windows.Forms.TextBox()
        Me.cmbPlugin = New System.Windows.Forms.ComboBox()
        Me.lblSaved = New System.Windows.Forms.Label()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.chkRSS = New System.Windows.Forms.CheckBox()
        Me.radAlways = New System.Windows.Forms.RadioButton()
        Me.radMenuOnly = New System.Windows.Forms.RadioButton()
        Me.cmbDiffuse = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.radOff = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbFont = New System.Windows.Forms.ComboBox()
        Me.cmbMenuPreset = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkTopBar = New System.Windows.Forms.CheckBox()
        Me.btnDetail = New System.Windows.Forms.Button()
        Me.pboxPreview = New System.Windows.Forms.PictureBox()
        Me.lbldetails = New System.Windows.Forms.TextBox()
        Me.fbdSkinDir = New System.Windows.Forms.FolderBrowserDialog()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.pboxPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstLabel
        '
        Me.lstLabel.FormattingEnabled = True
        Me.lstLabel.Items.AddRange(New Object() {"item1", "item2", "item3", "item4", "item5"})
        Me.lstLabel.Location = New System.Drawing.Point(68, 21)
        Me.lstLabel.Name = "lstLabel"
        Me.lstLabel.Size = New System.Drawing.Size(121, 186)
        Me.lstLabel.TabIndex = 0
        '
        'lstPlugin
        '
        Me.lstPlugin.FormattingEnabled = True
        Me.lstPlugin.Items.AddRange(New Object() {"item1", "item2", "item3", "item4", "item5"})
        Me.lstPlugin.Location = New System.Drawing.Point(217, 21)
        Me.lstPlugin.Name = "lstPlugin"
        Me.lstPlugin.SelectionMode = System.Windows.Forms.SelectionMode.None
        Me.lstPlugin.Size = New System.Drawing.Size(121, 186)
        Me.lstPlugin.TabIndex = 1
        '
        'lstBackdrop
        '
        Me.lstBackdrop.FormattingEnabled = True
        Me.lstBackdrop.Items.AddRange(New Object() {"item1", "item2", "item3", "item4", "item5"})
        Me.lstBackdrop.Location = New System.Drawing.Point(370, 21)
        Me.lstBackdrop.Name = "lstBackdrop"
        Me.lstBackdrop.SelectionMode = System.Windows.Forms.SelectionMode.None
        Me.lstBackdrop.Size = New System.Drawing.Size(208, 186)
        Me.lstBackdrop.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(68, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Label"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(214, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Plugin ID"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(367, 5)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Backdrop"
        '
        'btnUp
        '
        Me.btnUp.Location = New System.Drawing.Point(12, 21)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(50, 23)
        Me.btnUp.TabIndex = 6
        Me.btnUp.Text = "UP"
        Me.btnUp.UseVisualStyleBackColor = True
        '
        'btnDown
        '
        Me.btnDown.Location = New System.Drawing.Point(11, 50)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(51, 23)
        Me.btnDown.TabIndex = 7
        Me.btnDown.Text = "DOWN"
        Me.btnDown.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(138, 261)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(51, 23)
        Me.btnSave.TabIndex = 8
        Me.btnSave.Text = "SAVE"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnWrite
        '
        Me.btnWrite.Location = New System.Drawing.Point(138, 295)
        Me.btnWrite.Name = "btnWrite"
        Me.btnWrite.Size = New System.Drawing.Size(51, 23)
        Me.btnWrite.TabIndex = 9
        Me.btnWrite.Text = "WRITE"
        Me.btnWrite.UseVisualStyleBackColor = True
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(11, 79)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(51, 23)
        Me.btnNew.TabIndex = 10
        Me.btnNew.Text = "NEW"
        Me.btnNew.UseVisualStyleBackColor = True
        '
        'txtLabel
        '
        Me.txtLabel.Location = New System.Drawing.Point(68, 216)
        Me.txtLabel.Name = "txtLabel"
        Me.txtLabel.Size = New System.Drawing.Size(121, 20)
        Me.txtLabel.TabIndex = 11
        '
        'cmbBackdrop
        '
        Me.cmbBackdrop.FormattingEnabled = True
        Me.cmbBackdrop.Location = New System.Drawing.Point(370, 238)
        Me.cmbBackdrop.Name = "cmbBackdrop"
        Me.cmbBackdrop.Size = New System.Drawing.Size(121, 21)
        Me.cmbBackdrop.TabIndex = 13
        '
        'txtPlugin
        '
        Me.txtPlugin.Location = New System.Drawing.Point(217, 215)
        Me.txtPlugin.Name = "txtPlugin"
        Me.txtPlugin.Size = New System.Drawing.Size(121, 20)
        Me.txtPlugin.TabIndex = 16
        '
        'txtBackDrop
        '
        Me.txtBackDrop.Location = New System.Drawing.Point(370, 216)
        Me.txtBackDrop.Name = "txtBackDrop"
        Me.txtBackDrop.Size = New System.Drawing.Size(208, 20)
        Me.txtBackDrop.TabIndex = 17
        '
        'cmbPlugin
        '
        Me.cmbPlugin.FormattingEnabled = True
        Me.cmbPlugin.Location = New System.Drawing.Point(217, 238)
        Me.cmbPlugin.Name = "cmbPlugin"
        Me.cmbPlugin.Size = New System.Drawing.Size(121, 21)
        Me.cmbPlugin.TabIndex = 18
        '
        'lblSaved
        '
        Me.lblSaved.AutoSize = True
        Me.lblSaved.Location = New System.Drawing.Point(498, 245)
        Me.lblSaved.Name = "lblSaved"
        Me.lblSaved.Size = New System.Drawing.Size(61, 13)
        Me.lblSaved.TabIndex = 19
        Me.lblSaved.Text = "DataSaved"
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(138, 328)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(51, 23)
        Me.btnExit.TabIndex = 20
        Me.btnExit.Text = "EXIT"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'chkRSS
        '
        Me.chkRSS.AutoSize = True
        Me.chkRSS.Location = New System.Drawing.Point(497, 270)
        Me.chkRSS.Name = "chkRSS"
        Me.chkRSS.Size = New System.Drawing.Size(81, 17)
        Me.chkRSS.TabIndex = 22
        Me.chkRSS.Text = "RSS Ticker"
        Me.chkRSS.UseVisualStyleBackColor = True
        '
        'radAlways
        '
        Me.radAlways.AutoSize = True
        Me.radAlways.Location = New System.Drawing.Point(6, 19)
        Me.radAlways.Name = "radAlways"
        Me.radAlways.Size = New System.Drawing.Size(58, 17)
        Me.radAlways.TabIndex = 24
        Me.radAlways.TabStop = True
        Me.radAlways.Text = "Always"
        Me.radAlways.UseVisualStyleBackColor = True
        '
        'radMenuOnly
        '
        Me.radMenuOnly.AutoSize = True
        Me.radMenuOnly.Location = New System.Drawing.Point(6, 39)
        Me.radMenuOnly.Name = "radMenuOnly"
        Me.radMenuOnly.Size = New System.Drawing.Size(76, 17)
        Me.radMenuOnly.TabIndex = 25
        Me.radMenuOnly.TabStop = True
        Me.radMenuOnly.Text = "Menu Only"
        Me.radMenuOnly.UseVisualStyleBackColor = True
        '
        'cmbDiffuse
        '
        Me.cmbDiffuse.FormattingEnabled = True
        Me.cmbDiffuse.Location = New System.Drawing.Point(6, 32)
        Me.cmbDiffuse.Name = "cmbDiffuse"
        Me.cmbDiffuse.Size = New System.Drawing.Size(121, 21)
        Me.cmbDiffuse.TabIndex = 26
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 13)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "Diffuse"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.radOff)
        Me.GroupBox1.Controls.Add(Me.radMenuOnly)
        Me.GroupBox1.Controls.Add(Me.radAlways)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 261)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(89, 86)
        Me.GroupBox1.TabIndex = 28
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Weather"
        '
        'radOff
        '
        Me.radOff.AutoSize = True
        Me.radOff.Location = New System.Drawing.Point(6, 59)
        Me.radOff.Name = "radOff"
        Me.radOff.Size = New System.Drawing.Size(39, 17)
        Me.radOff.TabIndex = 32
        Me.radOff.TabStop = True
        Me.radOff.Text = "Off"
        Me.radOff.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.cmbFont)
        Me.GroupBox2.Controls.Add(Me.cmbDiffuse)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Location = New System.Drawing.Point(217, 295)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(274, 63)
        Me.GroupBox2.TabIndex = 29
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Preset Options"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(130, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(51, 13)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "Font Size"
        '
        'cmbFont
        '
        Me.cmbFont.Enabled = False
        Me.cmbFont.FormattingEnabled = True
        Me.cmbFont.Location = New System.Drawing.Point(133, 32)
        Me.cmbFont.Name = "cmbFont"
        Me.cmbFont.Size = New System.Drawing.Size(121, 21)
        Me.cmbFont.TabIndex = 28
        '
        'cmbMenuPreset
        '
        Me.cmbMenuPreset.FormattingEnabled = True
        Me.cmbMenuPreset.Location = New System.Drawing.Point(299, 268)
        Me.cmbMenuPreset.Name = "cmbMenuPreset"
        Me.cmbMenuPreset.Size = New System.Drawing.Size(121, 21)
        Me.cmbMenuPreset.TabIndex = 30
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(217, 270)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(67, 13)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "Menu Preset"
        '
        'chkTopBar
        '
        Me.chkTopBar.AutoSize = True
        Me.chkTopBar.Location = New System.Drawing.Point(497, 293)
        Me.chkTopBar.Name = "chkTopBar"
        Me.chkTopBar.Size = New System.Drawing.Size(102, 17)
        Me.chkTopBar.TabIndex = 32
        Me.chkTopBar.Text = "Disable Top Bar"
        Me.chkTopBar.UseVisualStyleBackColor = True
        '
        'btnDetail
        '
        Me.btnDetail.Location = New System.Drawing.Point(427, 266)
        Me.btnDetail.Name = "btnDetail"
        Me.btnDetail.Size = New System.Drawing.Size(64, 23)
        Me.btnDetail.TabIndex = 34
        Me.btnDetail.Text = "Details"
        Me.btnDetail.UseVisualStyleBackColor = True
        '
        'pboxPreview
        '
        Me.pboxPreview.Location = New System.Drawing.Point(607, 21)
        Me.pboxPreview.Name = "pboxPreview"
        Me.pboxPreview.Size = New System.Drawing.Size(356, 195)
        Me.pboxPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxPreview.TabIndex = 35
        Me.pboxPreview.TabStop = False
        '
        'lbldetails
        '
        Me.lbldetails.Location = New System.Drawing.Point(607, 223)
        Me.lbldetails.Multiline = True
        Me.lbldetails.Name = "lbldetails"
        Me.lbldetails.ReadOnly = True
        Me.lbldetails.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.lbldetails.Size = New System.Drawing.Size(356, 135)
        Me.lbldetails.TabIndex = 36
        '
        'fbdSkinDir
        '
        Me.fbdSkinDir.RootFolder = System.Environment.SpecialFolder.CommonApplicationData
        '
        'frmSubMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(975, 360)
        Me.Controls.Add(Me.lbldetails)
        Me.Controls.Add(Me.pboxPreview)
        Me.Controls.Add(Me.btnDetail)
        Me.Controls.Add(Me.chkTopBar)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cmbMenuPreset)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkRSS)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.lblSaved)
        Me.Controls.Add(Me.cmbPlugin)
        Me.Controls.Add(Me.txtBackDrop)
        Me.Controls.Add(Me.txtPlugin)
        Me.Controls.Add(Me.cmbBackdrop)
        Me.Controls.Add(Me.txtLabel)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.btnWrite)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnDown)
        Me.Controls.Add(Me.btnUp)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lstBackdrop)
        Me.Controls.Add(Me.lstPlugin)
        Me.Controls.Add(Me.lstLabel)
        Me.Name = "frmSubMain"
        Me.Text = "Generic Basichome Editor"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.pboxPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstLabel As System.Windows.Forms.ListBox
    Friend WithEvents lstPlugin As System.Windows.Forms.ListBox
    Friend WithEvents lstBackdrop As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnWrite As System.Windows.Forms.Button
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents txtLabel As System.Windows.Forms.TextBox
    Friend WithEvents cmbBackdrop As System.Windows.Forms.ComboBox
    Friend WithEvents txtPlugin As System.Windows.Forms.TextBox
    Friend WithEvents txtBackDrop As System.Windows.Forms.TextBox
    Friend WithEvents cmbPlugin As System.Windows.Forms.ComboBox
    Friend WithEvents lblSaved As System.Windows.Forms.Label
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents chkRSS As System.Windows.Forms.CheckBox
    Friend WithEvents radAlways As System.Windows.Forms.RadioButton
    Friend WithEvents radMenuOnly As System.Windows.Forms.RadioButton
    Friend WithEvents cmbDiffuse As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbFont As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMenuPreset As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents radOff As System.Windows.Forms.RadioButton
    Friend WithEvents chkTopBar As System.Windows.Forms.CheckBox
    Friend WithEvents btnDetail As System.Windows.Forms.Button
    Friend WithEvents pboxPreview As System.Windows.Forms.PictureBox
    Friend WithEvents lbldetails As System.Windows.Forms.TextBox
    Friend WithEvents fbdSkinDir As System.Windows.Forms.FolderBrowserDialog

End Class
