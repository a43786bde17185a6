<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCheckLicensevb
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCheckLicensevb))
    Me.picIxsaTix = New System.Windows.Forms.PictureBox()
    Me.lblSerialNumberValue = New System.Windows.Forms.Label()
    Me.lblSerialNumberName = New System.Windows.Forms.Label()
    Me.lblDerivedSerialNumber = New System.Windows.Forms.Label()
    Me.lblLicenserKeyName = New System.Windows.Forms.Label()
    Me.txtLicenseKey = New System.Windows.Forms.TextBox()
    Me.cmdSubmit = New System.Windows.Forms.Button()
    Me.cmdExit = New System.Windows.Forms.Button()
    CType(Me.picIxsaTix, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'picIxsaTix
    '
    Me.picIxsaTix.Image = My.Resources.Resources.IxsaTix
    Me.picIxsaTix.Location = New System.Drawing.Point(362, 8)
    Me.picIxsaTix.Name = "picIxsaTix"
    Me.picIxsaTix.Size = New System.Drawing.Size(245, 87)
    Me.picIxsaTix.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
    Me.picIxsaTix.TabIndex = 0
    Me.picIxsaTix.TabStop = False
    '
    'lblSerialNumberValue
    '
    Me.lblSerialNumberValue.AutoSize = True
    Me.lblSerialNumberValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblSerialNumberValue.ForeColor = System.Drawing.Color.Maroon
    Me.lblSerialNumberValue.Location = New System.Drawing.Point(186, 111)
    Me.lblSerialNumberValue.Name = "lblSerialNumberValue"
    Me.lblSerialNumberValue.Size = New System.Drawing.Size(599, 125)
    Me.lblSerialNumberValue.TabIndex = 1
    Me.lblSerialNumberValue.Text = resources.GetString("lblSerialNumberValue.Text")
    '
    'lblSerialNumberName
    '
    Me.lblSerialNumberName.AutoSize = True
    Me.lblSerialNumberName.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblSerialNumberName.Location = New System.Drawing.Point(10, 272)
    Me.lblSerialNumberName.Name = "lblSerialNumberName"
    Me.lblSerialNumberName.Size = New System.Drawing.Size(208, 31)
    Me.lblSerialNumberName.TabIndex = 2
    Me.lblSerialNumberName.Text = "Serial Number:"
    '
    'lblDerivedSerialNumber
    '
    Me.lblDerivedSerialNumber.AutoSize = True
    Me.lblDerivedSerialNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblDerivedSerialNumber.Location = New System.Drawing.Point(240, 272)
    Me.lblDerivedSerialNumber.Name = "lblDerivedSerialNumber"
    Me.lblDerivedSerialNumber.Size = New System.Drawing.Size(94, 31)
    Me.lblDerivedSerialNumber.TabIndex = 3
    Me.lblDerivedSerialNumber.Text = "12345"
    '
    'lblLicenserKeyName
    '
    Me.lblLicenserKeyName.AutoSize = True
    Me.lblLicenserKeyName.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblLicenserKeyName.Location = New System.Drawing.Point(10, 335)
    Me.lblLicenserKeyName.Name = "lblLicenserKeyName"
    Me.lblLicenserKeyName.Size = New System.Drawing.Size(182, 31)
    Me.lblLicenserKeyName.TabIndex = 4
    Me.lblLicenserKeyName.Text = "License Key:"
    '
    'txtLicenseKey
    '
    Me.txtLicenseKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtLicenseKey.Location = New System.Drawing.Point(246, 338)
    Me.txtLicenseKey.Name = "txtLicenseKey"
    Me.txtLicenseKey.Size = New System.Drawing.Size(729, 30)
    Me.txtLicenseKey.TabIndex = 5
    '
    'cmdSubmit
    '
    Me.cmdSubmit.BackColor = System.Drawing.Color.Yellow
    Me.cmdSubmit.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdSubmit.Location = New System.Drawing.Point(749, 404)
    Me.cmdSubmit.Name = "cmdSubmit"
    Me.cmdSubmit.Size = New System.Drawing.Size(226, 41)
    Me.cmdSubmit.TabIndex = 6
    Me.cmdSubmit.Text = "Submit"
    Me.cmdSubmit.UseVisualStyleBackColor = False
    '
    'cmdExit
    '
    Me.cmdExit.BackColor = System.Drawing.Color.Yellow
    Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdExit.Location = New System.Drawing.Point(16, 392)
    Me.cmdExit.Name = "cmdExit"
    Me.cmdExit.Size = New System.Drawing.Size(226, 41)
    Me.cmdExit.TabIndex = 7
    Me.cmdExit.Text = "EXIT"
    Me.cmdExit.UseVisualStyleBackColor = False
    '
    'frmCheckLicensevb
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(997, 468)
    Me.Controls.Add(Me.cmdExit)
    Me.Controls.Add(Me.cmdSubmit)
    Me.Controls.Add(Me.txtLicenseKey)
    Me.Controls.Add(Me.lblLicenserKeyName)
    Me.Controls.Add(Me.lblDerivedSerialNumber)
    Me.Controls.Add(Me.lblSerialNumberName)
    Me.Controls.Add(Me.lblSerialNumberValue)
    Me.Controls.Add(Me.picIxsaTix)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Name = "frmCheckLicensevb"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Check License Key"
    CType(Me.picIxsaTix, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

  Friend WithEvents picIxsaTix As System.Windows.Forms.PictureBox
  Friend WithEvents lblSerialNumberValue As System.Windows.Forms.Label
  Friend WithEvents lblSerialNumberName As System.Windows.Forms.Label
  Friend WithEvents lblDerivedSerialNumber As System.Windows.Forms.Label
  Friend WithEvents lblLicenserKeyName As System.Windows.Forms.Label
  Friend WithEvents txtLicenseKey As System.Windows.Forms.TextBox
  Friend WithEvents cmdSubmit As System.Windows.Forms.Button
  Friend WithEvents cmdExit As System.Windows.Forms.Button

End Class
