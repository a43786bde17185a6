<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblAccountNumber = New System.Windows.Forms.Label()
        Me.txtNumber = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.cmdOpen = New System.Windows.Forms.Button()
        Me.cmdCompare = New System.Windows.Forms.Button()
        Me.cmdStore = New System.Windows.Forms.Button()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.cmdEnd = New System.Windows.Forms.Button()
        Me.lblScore = New System.Windows.Forms.Label()
        Me.lblScoreResults = New System.Windows.Forms.Label()
        Me.tbAccuracy = New System.Windows.Forms.TrackBar()
        Me.lblAccuracy = New System.Windows.Forms.Label()
        Me.lblDatabaseRecords = New System.Windows.Forms.Label()
        Me.lblNumberSigSamples = New System.Windows.Forms.Label()
        Me.txtMyName = New System.Windows.Forms.TextBox()
        Me.lblMyName = New System.Windows.Forms.Label()
        Me.lbScores = New System.Windows.Forms.ListBox()
        Me.picColors = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdSubmit = New System.Windows.Forms.Button()
        Me.txtLicenseKey = New System.Windows.Forms.TextBox()
        Me.lblLicenserKeyName = New System.Windows.Forms.Label()
        Me.lblDerivedSerialNumber = New System.Windows.Forms.Label()
        Me.lblSerialNumberName = New System.Windows.Forms.Label()
        Me.lblSerialNumberValue = New System.Windows.Forms.Label()
        Me.picIxsaTix = New System.Windows.Forms.PictureBox()
        CType(Me.tbAccuracy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picColors, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.picIxsaTix, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(199, 9)
        Me.lblName.Margin = New System.Windows.Forms.Padding(9, 0, 9, 0)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(680, 46)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "My Personal Signature Recognition"
        '
        'lblAccountNumber
        '
        Me.lblAccountNumber.AutoSize = True
        Me.lblAccountNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccountNumber.Location = New System.Drawing.Point(38, 211)
        Me.lblAccountNumber.Name = "lblAccountNumber"
        Me.lblAccountNumber.Size = New System.Drawing.Size(205, 29)
        Me.lblAccountNumber.TabIndex = 1
        Me.lblAccountNumber.Text = "Account Number"
        '
        'txtNumber
        '
        Me.txtNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumber.Location = New System.Drawing.Point(266, 206)
        Me.txtNumber.Name = "txtNumber"
        Me.txtNumber.Size = New System.Drawing.Size(394, 34)
        Me.txtNumber.TabIndex = 2
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'cmdOpen
        '
        Me.cmdOpen.BackColor = System.Drawing.Color.Yellow
        Me.cmdOpen.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpen.Location = New System.Drawing.Point(468, 340)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.Size = New System.Drawing.Size(192, 56)
        Me.cmdOpen.TabIndex = 4
        Me.cmdOpen.Text = "Open Signature Image To Test"
        Me.cmdOpen.UseVisualStyleBackColor = False
        '
        'cmdCompare
        '
        Me.cmdCompare.BackColor = System.Drawing.Color.Yellow
        Me.cmdCompare.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCompare.Location = New System.Drawing.Point(49, 577)
        Me.cmdCompare.Name = "cmdCompare"
        Me.cmdCompare.Size = New System.Drawing.Size(182, 46)
        Me.cmdCompare.TabIndex = 5
        Me.cmdCompare.Text = "Compare"
        Me.cmdCompare.UseVisualStyleBackColor = False
        '
        'cmdStore
        '
        Me.cmdStore.BackColor = System.Drawing.Color.Yellow
        Me.cmdStore.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdStore.Location = New System.Drawing.Point(278, 577)
        Me.cmdStore.Name = "cmdStore"
        Me.cmdStore.Size = New System.Drawing.Size(182, 46)
        Me.cmdStore.TabIndex = 6
        Me.cmdStore.Text = "Store In DB"
        Me.cmdStore.UseVisualStyleBackColor = False
        '
        'cmdClear
        '
        Me.cmdClear.BackColor = System.Drawing.Color.Yellow
        Me.cmdClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClear.Location = New System.Drawing.Point(498, 577)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(182, 46)
        Me.cmdClear.TabIndex = 7
        Me.cmdClear.Text = "CLEAR"
        Me.cmdClear.UseVisualStyleBackColor = False
        '
        'cmdEnd
        '
        Me.cmdEnd.BackColor = System.Drawing.Color.Yellow
        Me.cmdEnd.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEnd.Location = New System.Drawing.Point(714, 577)
        Me.cmdEnd.Name = "cmdEnd"
        Me.cmdEnd.Size = New System.Drawing.Size(182, 46)
        Me.cmdEnd.TabIndex = 8
        Me.cmdEnd.Text = "END"
        Me.cmdEnd.UseVisualStyleBackColor = False
        '
        'lblScore
        '
        Me.lblScore.AutoSize = True
        Me.lblScore.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScore.ForeColor = System.Drawing.Color.Maroon
        Me.lblScore.Location = New System.Drawing.Point(44, 532)
        Me.lblScore.Name = "lblScore"
        Me.lblScore.Size = New System.Drawing.Size(197, 29)
        Me.lblScore.TabIndex = 10
        Me.lblScore.Text = "Please StandBy"
        Me.lblScore.Visible = False
        '
        'lblScoreResults
        '
        Me.lblScoreResults.AutoSize = True
        Me.lblScoreResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScoreResults.ForeColor = System.Drawing.Color.Maroon
        Me.lblScoreResults.Location = New System.Drawing.Point(47, 440)
        Me.lblScoreResults.Name = "lblScoreResults"
        Me.lblScoreResults.Size = New System.Drawing.Size(0, 29)
        Me.lblScoreResults.TabIndex = 11
        '
        'tbAccuracy
        '
        Me.tbAccuracy.BackColor = System.Drawing.Color.Yellow
        Me.tbAccuracy.LargeChange = 2
        Me.tbAccuracy.Location = New System.Drawing.Point(263, 115)
        Me.tbAccuracy.Maximum = 9
        Me.tbAccuracy.Name = "tbAccuracy"
        Me.tbAccuracy.Size = New System.Drawing.Size(394, 56)
        Me.tbAccuracy.TabIndex = 12
        '
        'lblAccuracy
        '
        Me.lblAccuracy.AutoSize = True
        Me.lblAccuracy.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccuracy.Location = New System.Drawing.Point(259, 76)
        Me.lblAccuracy.Name = "lblAccuracy"
        Me.lblAccuracy.Size = New System.Drawing.Size(87, 20)
        Me.lblAccuracy.TabIndex = 13
        Me.lblAccuracy.Text = "Accuracy"
        '
        'lblDatabaseRecords
        '
        Me.lblDatabaseRecords.AutoSize = True
        Me.lblDatabaseRecords.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatabaseRecords.Location = New System.Drawing.Point(39, 76)
        Me.lblDatabaseRecords.Name = "lblDatabaseRecords"
        Me.lblDatabaseRecords.Size = New System.Drawing.Size(165, 20)
        Me.lblDatabaseRecords.TabIndex = 14
        Me.lblDatabaseRecords.Text = "Database Records"
        '
        'lblNumberSigSamples
        '
        Me.lblNumberSigSamples.AutoSize = True
        Me.lblNumberSigSamples.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumberSigSamples.Location = New System.Drawing.Point(466, 407)
        Me.lblNumberSigSamples.Name = "lblNumberSigSamples"
        Me.lblNumberSigSamples.Size = New System.Drawing.Size(191, 20)
        Me.lblNumberSigSamples.TabIndex = 15
        Me.lblNumberSigSamples.Text = "Number  Sig Samples"
        '
        'txtMyName
        '
        Me.txtMyName.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMyName.Location = New System.Drawing.Point(266, 246)
        Me.txtMyName.Name = "txtMyName"
        Me.txtMyName.Size = New System.Drawing.Size(394, 34)
        Me.txtMyName.TabIndex = 17
        '
        'lblMyName
        '
        Me.lblMyName.AutoSize = True
        Me.lblMyName.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMyName.Location = New System.Drawing.Point(38, 251)
        Me.lblMyName.Name = "lblMyName"
        Me.lblMyName.Size = New System.Drawing.Size(201, 29)
        Me.lblMyName.TabIndex = 16
        Me.lblMyName.Text = "Name (optional)"
        '
        'lbScores
        '
        Me.lbScores.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbScores.FormattingEnabled = True
        Me.lbScores.ItemHeight = 20
        Me.lbScores.Location = New System.Drawing.Point(731, 126)
        Me.lbScores.Name = "lbScores"
        Me.lbScores.Size = New System.Drawing.Size(124, 304)
        Me.lbScores.Sorted = True
        Me.lbScores.TabIndex = 18
        Me.lbScores.Visible = False
        '
        'picColors
        '
        Me.picColors.Image = My.Resources.Resources.B100
        Me.picColors.Location = New System.Drawing.Point(278, 138)
        Me.picColors.Name = "picColors"
        Me.picColors.Size = New System.Drawing.Size(367, 23)
        Me.picColors.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picColors.TabIndex = 21
        Me.picColors.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = My.Resources.Resources.IxsaTix
        Me.PictureBox3.Location = New System.Drawing.Point(43, 9)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(100, 50)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 20
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PictureBox2.Location = New System.Drawing.Point(594, 251)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(394, 121)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 19
        Me.PictureBox2.TabStop = False
        Me.PictureBox2.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Location = New System.Drawing.Point(43, 306)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(394, 121)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.cmdExit)
        Me.Panel1.Controls.Add(Me.cmdSubmit)
        Me.Panel1.Controls.Add(Me.txtLicenseKey)
        Me.Panel1.Controls.Add(Me.lblLicenserKeyName)
        Me.Panel1.Controls.Add(Me.lblDerivedSerialNumber)
        Me.Panel1.Controls.Add(Me.lblSerialNumberName)
        Me.Panel1.Controls.Add(Me.lblSerialNumberValue)
        Me.Panel1.Controls.Add(Me.picIxsaTix)
        Me.Panel1.Location = New System.Drawing.Point(43, 76)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(997, 514)
        Me.Panel1.TabIndex = 22
        Me.Panel1.Visible = False
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.Color.Yellow
        Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.Location = New System.Drawing.Point(19, 419)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(226, 41)
        Me.cmdExit.TabIndex = 15
        Me.cmdExit.Text = "EXIT"
        Me.cmdExit.UseVisualStyleBackColor = False
        '
        'cmdSubmit
        '
        Me.cmdSubmit.BackColor = System.Drawing.Color.Yellow
        Me.cmdSubmit.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSubmit.Location = New System.Drawing.Point(752, 431)
        Me.cmdSubmit.Name = "cmdSubmit"
        Me.cmdSubmit.Size = New System.Drawing.Size(226, 41)
        Me.cmdSubmit.TabIndex = 14
        Me.cmdSubmit.Text = "Submit"
        Me.cmdSubmit.UseVisualStyleBackColor = False
        '
        'txtLicenseKey
        '
        Me.txtLicenseKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLicenseKey.Location = New System.Drawing.Point(249, 365)
        Me.txtLicenseKey.Name = "txtLicenseKey"
        Me.txtLicenseKey.Size = New System.Drawing.Size(729, 30)
        Me.txtLicenseKey.TabIndex = 13
        '
        'lblLicenserKeyName
        '
        Me.lblLicenserKeyName.AutoSize = True
        Me.lblLicenserKeyName.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicenserKeyName.Location = New System.Drawing.Point(13, 362)
        Me.lblLicenserKeyName.Name = "lblLicenserKeyName"
        Me.lblLicenserKeyName.Size = New System.Drawing.Size(182, 31)
        Me.lblLicenserKeyName.TabIndex = 12
        Me.lblLicenserKeyName.Text = "License Key:"
        '
        'lblDerivedSerialNumber
        '
        Me.lblDerivedSerialNumber.AutoSize = True
        Me.lblDerivedSerialNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDerivedSerialNumber.Location = New System.Drawing.Point(243, 299)
        Me.lblDerivedSerialNumber.Name = "lblDerivedSerialNumber"
        Me.lblDerivedSerialNumber.Size = New System.Drawing.Size(94, 31)
        Me.lblDerivedSerialNumber.TabIndex = 11
        Me.lblDerivedSerialNumber.Text = "12345"
        '
        'lblSerialNumberName
        '
        Me.lblSerialNumberName.AutoSize = True
        Me.lblSerialNumberName.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerialNumberName.Location = New System.Drawing.Point(13, 299)
        Me.lblSerialNumberName.Name = "lblSerialNumberName"
        Me.lblSerialNumberName.Size = New System.Drawing.Size(208, 31)
        Me.lblSerialNumberName.TabIndex = 10
        Me.lblSerialNumberName.Text = "Serial Number:"
        '
        'lblSerialNumberValue
        '
        Me.lblSerialNumberValue.AutoSize = True
        Me.lblSerialNumberValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerialNumberValue.ForeColor = System.Drawing.Color.Maroon
        Me.lblSerialNumberValue.Location = New System.Drawing.Point(189, 138)
        Me.lblSerialNumberValue.Name = "lblSerialNumberValue"
        Me.lblSerialNumberValue.Size = New System.Drawing.Size(599, 125)
        Me.lblSerialNumberValue.TabIndex = 9
        Me.lblSerialNumberValue.Text = resources.GetString("lblSerialNumberValue.Text")
        '
        'picIxsaTix
        '
        Me.picIxsaTix.Image = My.Resources.Resources.IxsaTix
        Me.picIxsaTix.Location = New System.Drawing.Point(365, 35)
        Me.picIxsaTix.Name = "picIxsaTix"
        Me.picIxsaTix.Size = New System.Drawing.Size(245, 87)
        Me.picIxsaTix.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picIxsaTix.TabIndex = 8
        Me.picIxsaTix.TabStop = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(24.0!, 46.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1118, 640)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.picColors)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.lbScores)
        Me.Controls.Add(Me.txtMyName)
        Me.Controls.Add(Me.lblMyName)
        Me.Controls.Add(Me.lblNumberSigSamples)
        Me.Controls.Add(Me.lblDatabaseRecords)
        Me.Controls.Add(Me.lblAccuracy)
        Me.Controls.Add(Me.tbAccuracy)
        Me.Controls.Add(Me.lblScoreResults)
        Me.Controls.Add(Me.lblScore)
        Me.Controls.Add(Me.cmdEnd)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.cmdStore)
        Me.Controls.Add(Me.cmdCompare)
        Me.Controls.Add(Me.cmdOpen)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.txtNumber)
        Me.Controls.Add(Me.lblAccountNumber)
        Me.Controls.Add(Me.lblName)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(9)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Personal Signature Recognition                                           powered" & _
            " by ALRERO IxsaTix"
        CType(Me.tbAccuracy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picColors, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.picIxsaTix, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblAccountNumber As System.Windows.Forms.Label
    Friend WithEvents txtNumber As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents cmdOpen As System.Windows.Forms.Button
    Friend WithEvents cmdCompare As System.Windows.Forms.Button
    Friend WithEvents cmdStore As System.Windows.Forms.Button
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents cmdEnd As System.Windows.Forms.Button
    Friend WithEvents lblScore As System.Windows.Forms.Label
    Friend WithEvents lblScoreResults As System.Windows.Forms.Label
    Friend WithEvents tbAccuracy As System.Windows.Forms.TrackBar
    Friend WithEvents lblAccuracy As System.Windows.Forms.Label
    Friend WithEvents lblDatabaseRecords As System.Windows.Forms.Label
    Friend WithEvents lblNumberSigSamples As System.Windows.Forms.Label
    Friend WithEvents txtMyName As System.Windows.Forms.TextBox
    Friend WithEvents lblMyName As System.Windows.Forms.Label
    Friend WithEvents lbScores As System.Windows.Forms.ListBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents picColors As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdSubmit As System.Windows.Forms.Button
    Friend WithEvents txtLicenseKey As System.Windows.Forms.TextBox
    Friend WithEvents lblLicenserKeyName As System.Windows.Forms.Label
    Friend WithEvents lblDerivedSerialNumber As System.Windows.Forms.Label
    Friend WithEvents lblSerialNumberName As System.Windows.Forms.Label
    Friend WithEvents lblSerialNumberValue As System.Windows.Forms.Label
    Friend WithEvents picIxsaTix As System.Windows.Forms.PictureBox

End Class
