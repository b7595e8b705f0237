<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MainForm
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()>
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
  <System.Diagnostics.DebuggerStepThrough()>
  Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
    Me.Label1 = New System.Windows.Forms.Label()
    Me.SourcePathTextBox = New System.Windows.Forms.TextBox()
    Me.CloseButton = New System.Windows.Forms.Button()
    Me.PackageButton = New System.Windows.Forms.Button()
    Me.BrowseForSourceButton = New System.Windows.Forms.Button()
    Me.ProductVersionTextBox = New System.Windows.Forms.TextBox()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.UpdateVersionButton = New System.Windows.Forms.Button()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.StatusLabel = New System.Windows.Forms.Label()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.LastBuildLabel = New System.Windows.Forms.Label()
    Me.ButtonSelectDalPath = New System.Windows.Forms.Button()
    Me.TextBoxDalPath = New System.Windows.Forms.TextBox()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.ButtonSelectCommon = New System.Windows.Forms.Button()
    Me.TextBoxCommonPath = New System.Windows.Forms.TextBox()
    Me.ButtonSelectSignTool = New System.Windows.Forms.Button()
    Me.TextBoxPathToSignTool = New System.Windows.Forms.TextBox()
    Me.Label8 = New System.Windows.Forms.Label()
    Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
    Me.ButtonSelectCodeSigningToolBasePath = New System.Windows.Forms.Button()
    Me.TextBoxCodeSigningToolBasePath = New System.Windows.Forms.TextBox()
    Me.Label9 = New System.Windows.Forms.Label()
    Me.BrowseForDestinationButton = New System.Windows.Forms.Button()
    Me.DestinationPathTextBox = New System.Windows.Forms.TextBox()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.SuspendLayout()
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.Location = New System.Drawing.Point(12, 22)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(116, 17)
    Me.Label1.TabIndex = 0
    Me.Label1.Text = "Source Files Path:"
    '
    'SourcePathTextBox
    '
    Me.SourcePathTextBox.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.SourcePathTextBox.Location = New System.Drawing.Point(12, 43)
    Me.SourcePathTextBox.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.SourcePathTextBox.Name = "SourcePathTextBox"
    Me.SourcePathTextBox.Size = New System.Drawing.Size(706, 24)
    Me.SourcePathTextBox.TabIndex = 0
    '
    'CloseButton
    '
    Me.CloseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.CloseButton.Location = New System.Drawing.Point(627, 418)
    Me.CloseButton.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.CloseButton.Name = "CloseButton"
    Me.CloseButton.Size = New System.Drawing.Size(131, 28)
    Me.CloseButton.TabIndex = 15
    Me.CloseButton.Text = "Close"
    Me.CloseButton.UseVisualStyleBackColor = True
    '
    'PackageButton
    '
    Me.PackageButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.PackageButton.Location = New System.Drawing.Point(490, 417)
    Me.PackageButton.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.PackageButton.Name = "PackageButton"
    Me.PackageButton.Size = New System.Drawing.Size(131, 31)
    Me.PackageButton.TabIndex = 14
    Me.PackageButton.Text = "Create Package"
    Me.PackageButton.UseVisualStyleBackColor = True
    '
    'BrowseForSourceButton
    '
    Me.BrowseForSourceButton.Location = New System.Drawing.Point(724, 40)
    Me.BrowseForSourceButton.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.BrowseForSourceButton.Name = "BrowseForSourceButton"
    Me.BrowseForSourceButton.Size = New System.Drawing.Size(32, 28)
    Me.BrowseForSourceButton.TabIndex = 1
    Me.BrowseForSourceButton.Text = "..."
    Me.BrowseForSourceButton.UseVisualStyleBackColor = True
    '
    'ProductVersionTextBox
    '
    Me.ProductVersionTextBox.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ProductVersionTextBox.Location = New System.Drawing.Point(12, 351)
    Me.ProductVersionTextBox.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.ProductVersionTextBox.Name = "ProductVersionTextBox"
    Me.ProductVersionTextBox.Size = New System.Drawing.Size(347, 24)
    Me.ProductVersionTextBox.TabIndex = 12
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label3.Location = New System.Drawing.Point(12, 330)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(149, 17)
    Me.Label3.TabIndex = 9
    Me.Label3.Text = "Product Output Name:"
    '
    'UpdateVersionButton
    '
    Me.UpdateVersionButton.Location = New System.Drawing.Point(361, 348)
    Me.UpdateVersionButton.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.UpdateVersionButton.Name = "UpdateVersionButton"
    Me.UpdateVersionButton.Size = New System.Drawing.Size(66, 28)
    Me.UpdateVersionButton.TabIndex = 13
    Me.UpdateVersionButton.Text = "Update"
    Me.UpdateVersionButton.UseVisualStyleBackColor = True
    '
    'Label4
    '
    Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.Label4.AutoSize = True
    Me.Label4.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label4.Location = New System.Drawing.Point(12, 428)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(62, 17)
    Me.Label4.TabIndex = 12
    Me.Label4.Text = "Status: "
    '
    'StatusLabel
    '
    Me.StatusLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.StatusLabel.AutoSize = True
    Me.StatusLabel.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.StatusLabel.Location = New System.Drawing.Point(66, 428)
    Me.StatusLabel.Name = "StatusLabel"
    Me.StatusLabel.Size = New System.Drawing.Size(97, 17)
    Me.StatusLabel.TabIndex = 13
    Me.StatusLabel.Text = "Awaiting input."
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label5.Location = New System.Drawing.Point(35, 379)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(77, 14)
    Me.Label5.TabIndex = 14
    Me.Label5.Text = "Previous File:"
    '
    'LastBuildLabel
    '
    Me.LastBuildLabel.AutoSize = True
    Me.LastBuildLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LastBuildLabel.Location = New System.Drawing.Point(117, 382)
    Me.LastBuildLabel.Name = "LastBuildLabel"
    Me.LastBuildLabel.Size = New System.Drawing.Size(0, 14)
    Me.LastBuildLabel.TabIndex = 15
    '
    'ButtonSelectDalPath
    '
    Me.ButtonSelectDalPath.Location = New System.Drawing.Point(723, 91)
    Me.ButtonSelectDalPath.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.ButtonSelectDalPath.Name = "ButtonSelectDalPath"
    Me.ButtonSelectDalPath.Size = New System.Drawing.Size(32, 28)
    Me.ButtonSelectDalPath.TabIndex = 3
    Me.ButtonSelectDalPath.Text = "..."
    Me.ButtonSelectDalPath.UseVisualStyleBackColor = True
    '
    'TextBoxDalPath
    '
    Me.TextBoxDalPath.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.TextBoxDalPath.Location = New System.Drawing.Point(12, 94)
    Me.TextBoxDalPath.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.TextBoxDalPath.Name = "TextBoxDalPath"
    Me.TextBoxDalPath.Size = New System.Drawing.Size(706, 24)
    Me.TextBoxDalPath.TabIndex = 2
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label6.Location = New System.Drawing.Point(12, 72)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(98, 17)
    Me.Label6.TabIndex = 18
    Me.Label6.Text = "x86 DAL Path:"
    '
    'Label7
    '
    Me.Label7.AutoSize = True
    Me.Label7.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label7.Location = New System.Drawing.Point(12, 124)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(130, 17)
    Me.Label7.TabIndex = 21
    Me.Label7.Text = "x86 Common Path:"
    '
    'ButtonSelectCommon
    '
    Me.ButtonSelectCommon.Location = New System.Drawing.Point(723, 143)
    Me.ButtonSelectCommon.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.ButtonSelectCommon.Name = "ButtonSelectCommon"
    Me.ButtonSelectCommon.Size = New System.Drawing.Size(32, 28)
    Me.ButtonSelectCommon.TabIndex = 5
    Me.ButtonSelectCommon.Text = "..."
    Me.ButtonSelectCommon.UseVisualStyleBackColor = True
    '
    'TextBoxCommonPath
    '
    Me.TextBoxCommonPath.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.TextBoxCommonPath.Location = New System.Drawing.Point(12, 146)
    Me.TextBoxCommonPath.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.TextBoxCommonPath.Name = "TextBoxCommonPath"
    Me.TextBoxCommonPath.Size = New System.Drawing.Size(706, 24)
    Me.TextBoxCommonPath.TabIndex = 4
    '
    'ButtonSelectSignTool
    '
    Me.ButtonSelectSignTool.Location = New System.Drawing.Point(723, 245)
    Me.ButtonSelectSignTool.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.ButtonSelectSignTool.Name = "ButtonSelectSignTool"
    Me.ButtonSelectSignTool.Size = New System.Drawing.Size(32, 28)
    Me.ButtonSelectSignTool.TabIndex = 9
    Me.ButtonSelectSignTool.Text = "..."
    Me.ButtonSelectSignTool.UseVisualStyleBackColor = True
    '
    'TextBoxPathToSignTool
    '
    Me.TextBoxPathToSignTool.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.TextBoxPathToSignTool.Location = New System.Drawing.Point(12, 248)
    Me.TextBoxPathToSignTool.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.TextBoxPathToSignTool.Name = "TextBoxPathToSignTool"
    Me.TextBoxPathToSignTool.Size = New System.Drawing.Size(705, 24)
    Me.TextBoxPathToSignTool.TabIndex = 8
    '
    'Label8
    '
    Me.Label8.AutoSize = True
    Me.Label8.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label8.Location = New System.Drawing.Point(12, 227)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(320, 17)
    Me.Label8.TabIndex = 22
    Me.Label8.Text = "FULL path to SignTool.exe (Including SignTool.exe)"
    '
    'OpenFileDialog1
    '
    Me.OpenFileDialog1.FileName = "OpenFileDialog1"
    '
    'ButtonSelectCodeSigningToolBasePath
    '
    Me.ButtonSelectCodeSigningToolBasePath.Location = New System.Drawing.Point(723, 193)
    Me.ButtonSelectCodeSigningToolBasePath.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.ButtonSelectCodeSigningToolBasePath.Name = "ButtonSelectCodeSigningToolBasePath"
    Me.ButtonSelectCodeSigningToolBasePath.Size = New System.Drawing.Size(32, 28)
    Me.ButtonSelectCodeSigningToolBasePath.TabIndex = 7
    Me.ButtonSelectCodeSigningToolBasePath.Text = "..."
    Me.ButtonSelectCodeSigningToolBasePath.UseVisualStyleBackColor = True
    '
    'TextBoxCodeSigningToolBasePath
    '
    Me.TextBoxCodeSigningToolBasePath.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.TextBoxCodeSigningToolBasePath.Location = New System.Drawing.Point(12, 197)
    Me.TextBoxCodeSigningToolBasePath.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.TextBoxCodeSigningToolBasePath.Name = "TextBoxCodeSigningToolBasePath"
    Me.TextBoxCodeSigningToolBasePath.Size = New System.Drawing.Size(705, 24)
    Me.TextBoxCodeSigningToolBasePath.TabIndex = 6
    '
    'Label9
    '
    Me.Label9.AutoSize = True
    Me.Label9.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label9.Location = New System.Drawing.Point(12, 176)
    Me.Label9.Name = "Label9"
    Me.Label9.Size = New System.Drawing.Size(254, 17)
    Me.Label9.TabIndex = 25
    Me.Label9.Text = "Microsoft Code-Signing Client Base Path:"
    '
    'BrowseForDestinationButton
    '
    Me.BrowseForDestinationButton.Location = New System.Drawing.Point(723, 296)
    Me.BrowseForDestinationButton.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.BrowseForDestinationButton.Name = "BrowseForDestinationButton"
    Me.BrowseForDestinationButton.Size = New System.Drawing.Size(32, 28)
    Me.BrowseForDestinationButton.TabIndex = 11
    Me.BrowseForDestinationButton.Text = "..."
    Me.BrowseForDestinationButton.UseVisualStyleBackColor = True
    '
    'DestinationPathTextBox
    '
    Me.DestinationPathTextBox.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.DestinationPathTextBox.Location = New System.Drawing.Point(12, 300)
    Me.DestinationPathTextBox.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.DestinationPathTextBox.Name = "DestinationPathTextBox"
    Me.DestinationPathTextBox.Size = New System.Drawing.Size(705, 24)
    Me.DestinationPathTextBox.TabIndex = 10
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label2.Location = New System.Drawing.Point(12, 279)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(168, 17)
    Me.Label2.TabIndex = 26
    Me.Label2.Text = "Destination Package Path:"
    '
    'MainForm
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(770, 452)
    Me.Controls.Add(Me.BrowseForDestinationButton)
    Me.Controls.Add(Me.DestinationPathTextBox)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.ButtonSelectCodeSigningToolBasePath)
    Me.Controls.Add(Me.TextBoxCodeSigningToolBasePath)
    Me.Controls.Add(Me.Label9)
    Me.Controls.Add(Me.ButtonSelectSignTool)
    Me.Controls.Add(Me.TextBoxPathToSignTool)
    Me.Controls.Add(Me.Label8)
    Me.Controls.Add(Me.Label7)
    Me.Controls.Add(Me.ButtonSelectCommon)
    Me.Controls.Add(Me.TextBoxCommonPath)
    Me.Controls.Add(Me.Label6)
    Me.Controls.Add(Me.ButtonSelectDalPath)
    Me.Controls.Add(Me.TextBoxDalPath)
    Me.Controls.Add(Me.LastBuildLabel)
    Me.Controls.Add(Me.Label5)
    Me.Controls.Add(Me.StatusLabel)
    Me.Controls.Add(Me.Label4)
    Me.Controls.Add(Me.UpdateVersionButton)
    Me.Controls.Add(Me.ProductVersionTextBox)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.BrowseForSourceButton)
    Me.Controls.Add(Me.PackageButton)
    Me.Controls.Add(Me.CloseButton)
    Me.Controls.Add(Me.SourcePathTextBox)
    Me.Controls.Add(Me.Label1)
    Me.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "MainForm"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Document Pro Packaging Utility"
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

  Friend WithEvents Label1 As Label
  Friend WithEvents SourcePathTextBox As TextBox
  Friend WithEvents CloseButton As Button
  Friend WithEvents PackageButton As Button
  Friend WithEvents BrowseForSourceButton As Button
  Friend WithEvents ProductVersionTextBox As TextBox
  Friend WithEvents Label3 As Label
  Friend WithEvents UpdateVersionButton As Button
  Friend WithEvents Label4 As Label
  Friend WithEvents StatusLabel As Label
  Friend WithEvents Label5 As Label
  Friend WithEvents LastBuildLabel As Label
  Friend WithEvents ButtonSelectDalPath As Button
  Friend WithEvents TextBoxDalPath As TextBox
  Friend WithEvents Label6 As Label
  Friend WithEvents Label7 As Label
  Friend WithEvents ButtonSelectCommon As Button
  Friend WithEvents TextBoxCommonPath As TextBox
  Friend WithEvents ButtonSelectSignTool As Button
  Friend WithEvents TextBoxPathToSignTool As TextBox
  Friend WithEvents Label8 As Label
  Friend WithEvents OpenFileDialog1 As OpenFileDialog
  Friend WithEvents ButtonSelectCodeSigningToolBasePath As Button
  Friend WithEvents TextBoxCodeSigningToolBasePath As TextBox
  Friend WithEvents Label9 As Label
  Friend WithEvents BrowseForDestinationButton As Button
  Friend WithEvents DestinationPathTextBox As TextBox
  Friend WithEvents Label2 As Label
End Class
