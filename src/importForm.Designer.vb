<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class importForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(importForm))
        Me.OkImportBut = New System.Windows.Forms.Button()
        Me.FPathbox = New System.Windows.Forms.TextBox()
        Me.BrowseBut = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.counterlabel = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.headerLabel = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.oldverBut = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.helpBut = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.folderPanel = New System.Windows.Forms.Panel()
        Me.v14to27But = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.toPathLabel = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.filterCk = New System.Windows.Forms.CheckBox()
        Me.FileListBox = New System.Windows.Forms.ListBox()
        Me.Panel1.SuspendLayout()
        Me.folderPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'OkImportBut
        '
        Me.OkImportBut.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OkImportBut.Location = New System.Drawing.Point(215, 201)
        Me.OkImportBut.Name = "OkImportBut"
        Me.OkImportBut.Size = New System.Drawing.Size(284, 55)
        Me.OkImportBut.TabIndex = 1
        Me.OkImportBut.Text = "STEP 3:  part 2 of Import to 25"
        Me.OkImportBut.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.OkImportBut.UseVisualStyleBackColor = True
        '
        'FPathbox
        '
        Me.FPathbox.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FPathbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FPathbox.Location = New System.Drawing.Point(9, 31)
        Me.FPathbox.Name = "FPathbox"
        Me.FPathbox.ReadOnly = True
        Me.FPathbox.Size = New System.Drawing.Size(404, 22)
        Me.FPathbox.TabIndex = 2
        '
        'BrowseBut
        '
        Me.BrowseBut.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BrowseBut.Location = New System.Drawing.Point(419, 27)
        Me.BrowseBut.Name = "BrowseBut"
        Me.BrowseBut.Size = New System.Drawing.Size(69, 30)
        Me.BrowseBut.TabIndex = 3
        Me.BrowseBut.Text = "Browse"
        Me.BrowseBut.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(2, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(370, 20)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "  STEP 2:  Folder Path to old Company Data. "
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'counterlabel
        '
        Me.counterlabel.BackColor = System.Drawing.Color.Gold
        Me.counterlabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.counterlabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.counterlabel.Location = New System.Drawing.Point(11, 73)
        Me.counterlabel.Name = "counterlabel"
        Me.counterlabel.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.counterlabel.Size = New System.Drawing.Size(275, 38)
        Me.counterlabel.TabIndex = 5
        Me.counterlabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Gold
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Font = New System.Drawing.Font("Times New Roman", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Firebrick
        Me.Label3.Location = New System.Drawing.Point(79, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(141, 34)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "DANGER"
        '
        'headerLabel
        '
        Me.headerLabel.AutoSize = True
        Me.headerLabel.BackColor = System.Drawing.Color.Transparent
        Me.headerLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.headerLabel.Location = New System.Drawing.Point(18, 56)
        Me.headerLabel.Name = "headerLabel"
        Me.headerLabel.Size = New System.Drawing.Size(179, 24)
        Me.headerLabel.TabIndex = 7
        Me.headerLabel.Text = "Import old Data to "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(100, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(101, 15)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Records Loading"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Firebrick
        Me.Label5.Location = New System.Drawing.Point(223, 4)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(181, 49)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Data already in the new version will be over written!  " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Have you done your Backups?"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(215, 273)
        Me.Button1.Name = "Button1"
        Me.Button1.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.Button1.Size = New System.Drawing.Size(284, 55)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "  Exit / Cancel"
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(10, 21)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(276, 20)
        Me.ProgressBar1.Step = 5
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 11
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.ProgressBar1)
        Me.Panel1.Controls.Add(Me.counterlabel)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Location = New System.Drawing.Point(311, 56)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(299, 146)
        Me.Panel1.TabIndex = 12
        Me.Panel1.Visible = False
        '
        'oldverBut
        '
        Me.oldverBut.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.oldverBut.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.oldverBut.Location = New System.Drawing.Point(215, 129)
        Me.oldverBut.Name = "oldverBut"
        Me.oldverBut.Size = New System.Drawing.Size(284, 55)
        Me.oldverBut.TabIndex = 13
        Me.oldverBut.Text = "STEP 2: For Old Versions 6 ... 12" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.oldverBut.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.oldverBut.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Yellow
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Firebrick
        Me.Label4.Location = New System.Drawing.Point(18, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(479, 33)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = " STEP 1:  "
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(5, 21)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(68, 15)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "Version  27"
        '
        'helpBut
        '
        Me.helpBut.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.helpBut.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.helpBut.BackgroundImage = CType(resources.GetObject("helpBut.BackgroundImage"), System.Drawing.Image)
        Me.helpBut.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.helpBut.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.helpBut.FlatAppearance.BorderSize = 0
        Me.helpBut.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.helpBut.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.helpBut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.helpBut.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.helpBut.ForeColor = System.Drawing.Color.White
        Me.helpBut.Location = New System.Drawing.Point(477, 9)
        Me.helpBut.Margin = New System.Windows.Forms.Padding(0)
        Me.helpBut.Name = "helpBut"
        Me.helpBut.Size = New System.Drawing.Size(28, 28)
        Me.helpBut.TabIndex = 44
        Me.helpBut.TabStop = False
        Me.helpBut.Tag = "Click to bring up help files"
        Me.helpBut.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Yellow
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(90, 97)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(403, 16)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "Danger Check your importing to the right company above."
        '
        'folderPanel
        '
        Me.folderPanel.BackColor = System.Drawing.Color.Transparent
        Me.folderPanel.Controls.Add(Me.Label1)
        Me.folderPanel.Controls.Add(Me.BrowseBut)
        Me.folderPanel.Controls.Add(Me.FPathbox)
        Me.folderPanel.Location = New System.Drawing.Point(10, 228)
        Me.folderPanel.Name = "folderPanel"
        Me.folderPanel.Size = New System.Drawing.Size(492, 61)
        Me.folderPanel.TabIndex = 46
        Me.folderPanel.Visible = False
        '
        'v14to27But
        '
        Me.v14to27But.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.v14to27But.Location = New System.Drawing.Point(214, 207)
        Me.v14to27But.Name = "v14to27But"
        Me.v14to27But.Size = New System.Drawing.Size(284, 55)
        Me.v14to27But.TabIndex = 47
        Me.v14to27But.Text = "STEP 3:  Import version15 to 16"
        Me.v14to27But.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.v14to27But.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(13, 361)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(118, 16)
        Me.Label8.TabIndex = 48
        Me.Label8.Text = "Copy to Folder :"
        '
        'toPathLabel
        '
        Me.toPathLabel.BackColor = System.Drawing.Color.Gainsboro
        Me.toPathLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.toPathLabel.ForeColor = System.Drawing.Color.Green
        Me.toPathLabel.Location = New System.Drawing.Point(130, 350)
        Me.toPathLabel.Name = "toPathLabel"
        Me.toPathLabel.Size = New System.Drawing.Size(369, 41)
        Me.toPathLabel.TabIndex = 49
        Me.toPathLabel.Text = "Path "
        Me.toPathLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(61, 396)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(446, 13)
        Me.Label9.TabIndex = 50
        Me.Label9.Text = "This Copy to Folder can be change in the Company Wizard.  It is the default for th" & _
    "is company "
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'filterCk
        '
        Me.filterCk.AutoSize = True
        Me.filterCk.BackColor = System.Drawing.Color.Transparent
        Me.filterCk.Checked = True
        Me.filterCk.CheckState = System.Windows.Forms.CheckState.Checked
        Me.filterCk.Location = New System.Drawing.Point(20, 332)
        Me.filterCk.Name = "filterCk"
        Me.filterCk.Size = New System.Drawing.Size(444, 17)
        Me.filterCk.TabIndex = 51
        Me.filterCk.Text = "Turn on this Filter option if you get data errors on import and re-import! (Slow " & _
    "down Import)"
        Me.filterCk.UseVisualStyleBackColor = False
        '
        'FileListBox
        '
        Me.FileListBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FileListBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FileListBox.FormattingEnabled = True
        Me.FileListBox.Location = New System.Drawing.Point(17, 130)
        Me.FileListBox.Name = "FileListBox"
        Me.FileListBox.Size = New System.Drawing.Size(167, 197)
        Me.FileListBox.TabIndex = 52
        Me.FileListBox.TabStop = False
        Me.FileListBox.UseTabStops = False
        Me.FileListBox.Visible = False
        '
        'importForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkOrange
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(514, 421)
        Me.Controls.Add(Me.filterCk)
        Me.Controls.Add(Me.folderPanel)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.toPathLabel)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.v14to27But)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.helpBut)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.headerLabel)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.OkImportBut)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.oldverBut)
        Me.Controls.Add(Me.FileListBox)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(530, 460)
        Me.MinimumSize = New System.Drawing.Size(530, 460)
        Me.Name = "importForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "importForm"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.folderPanel.ResumeLayout(False)
        Me.folderPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OkImportBut As System.Windows.Forms.Button
    Friend WithEvents FPathbox As System.Windows.Forms.TextBox
    Friend WithEvents BrowseBut As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents counterlabel As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents headerLabel As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents oldverBut As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents helpBut As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents folderPanel As System.Windows.Forms.Panel
    Friend WithEvents v14to27But As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents toPathLabel As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents filterCk As System.Windows.Forms.CheckBox
    Friend WithEvents FileListBox As System.Windows.Forms.ListBox

End Class
