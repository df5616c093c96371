<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FGPMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FGPMain))
        Me.ButtonConfigure = New System.Windows.Forms.Button()
        Me.ButtonSubmit = New System.Windows.Forms.Button()
        Me.RichTextResults = New System.Windows.Forms.RichTextBox()
        Me.LabelDateReclaim = New System.Windows.Forms.Label()
        Me.TextDateReclaim = New System.Windows.Forms.TextBox()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ButtonDatePick = New System.Windows.Forms.Button()
        Me.RadioBDonationExtract = New System.Windows.Forms.RadioButton()
        Me.RadioBCorrelationID = New System.Windows.Forms.RadioButton()
        Me.ButtonCreateMessage = New System.Windows.Forms.Button()
        Me.PanelFiles = New System.Windows.Forms.Panel()
        Me.TextFileOverclaim = New System.Windows.Forms.TextBox()
        Me.ButtonOverclaimBrowse = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBoxGASDS = New System.Windows.Forms.GroupBox()
        Me.TextFileConnectedCharities = New System.Windows.Forms.TextBox()
        Me.ButtonConnectedCharitiesBrowse = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextFileSmallDonations = New System.Windows.Forms.TextBox()
        Me.ButtonSmallDonationsBrowse = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextFileOtherIncome = New System.Windows.Forms.TextBox()
        Me.ButtonOtherIncomeBrowse = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextFileMainDonations = New System.Windows.Forms.TextBox()
        Me.ButtonMainDonationsBrowse = New System.Windows.Forms.Button()
        Me.LabelFileType = New System.Windows.Forms.Label()
        Me.StatusStrip.SuspendLayout()
        Me.PanelFiles.SuspendLayout()
        Me.GroupBoxGASDS.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonConfigure
        '
        Me.ButtonConfigure.Location = New System.Drawing.Point(161, 1)
        Me.ButtonConfigure.Name = "ButtonConfigure"
        Me.ButtonConfigure.Size = New System.Drawing.Size(164, 22)
        Me.ButtonConfigure.TabIndex = 0
        Me.ButtonConfigure.Text = "Configure Settings"
        Me.ButtonConfigure.UseVisualStyleBackColor = True
        '
        'ButtonSubmit
        '
        Me.ButtonSubmit.Enabled = False
        Me.ButtonSubmit.Location = New System.Drawing.Point(314, 315)
        Me.ButtonSubmit.Name = "ButtonSubmit"
        Me.ButtonSubmit.Size = New System.Drawing.Size(164, 22)
        Me.ButtonSubmit.TabIndex = 11
        Me.ButtonSubmit.Text = "Send to Charities Online"
        Me.ButtonSubmit.UseVisualStyleBackColor = True
        '
        'RichTextResults
        '
        Me.RichTextResults.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextResults.Location = New System.Drawing.Point(5, 343)
        Me.RichTextResults.Name = "RichTextResults"
        Me.RichTextResults.ReadOnly = True
        Me.RichTextResults.Size = New System.Drawing.Size(727, 175)
        Me.RichTextResults.TabIndex = 12
        Me.RichTextResults.Text = ""
        '
        'LabelDateReclaim
        '
        Me.LabelDateReclaim.AutoSize = True
        Me.LabelDateReclaim.Location = New System.Drawing.Point(6, 320)
        Me.LabelDateReclaim.Name = "LabelDateReclaim"
        Me.LabelDateReclaim.Size = New System.Drawing.Size(71, 13)
        Me.LabelDateReclaim.TabIndex = 7
        Me.LabelDateReclaim.Text = "Reclaim Date"
        '
        'TextDateReclaim
        '
        Me.TextDateReclaim.Location = New System.Drawing.Point(83, 317)
        Me.TextDateReclaim.Name = "TextDateReclaim"
        Me.TextDateReclaim.Size = New System.Drawing.Size(95, 20)
        Me.TextDateReclaim.TabIndex = 9
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 521)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(741, 22)
        Me.StatusStrip.TabIndex = 13
        Me.StatusStrip.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel
        '
        Me.ToolStripStatusLabel.Name = "ToolStripStatusLabel"
        Me.ToolStripStatusLabel.Size = New System.Drawing.Size(39, 17)
        Me.ToolStripStatusLabel.Text = "Ready"
        '
        'ButtonDatePick
        '
        Me.ButtonDatePick.Image = CType(resources.GetObject("ButtonDatePick.Image"), System.Drawing.Image)
        Me.ButtonDatePick.Location = New System.Drawing.Point(174, 314)
        Me.ButtonDatePick.Name = "ButtonDatePick"
        Me.ButtonDatePick.Size = New System.Drawing.Size(24, 25)
        Me.ButtonDatePick.TabIndex = 8
        Me.ButtonDatePick.UseVisualStyleBackColor = True
        '
        'RadioBDonationExtract
        '
        Me.RadioBDonationExtract.AutoSize = True
        Me.RadioBDonationExtract.Location = New System.Drawing.Point(12, 31)
        Me.RadioBDonationExtract.Name = "RadioBDonationExtract"
        Me.RadioBDonationExtract.Size = New System.Drawing.Size(316, 17)
        Me.RadioBDonationExtract.TabIndex = 1
        Me.RadioBDonationExtract.Text = "Create and send new reclaim submission from extract file(s), or"
        Me.RadioBDonationExtract.UseVisualStyleBackColor = True
        '
        'RadioBCorrelationID
        '
        Me.RadioBCorrelationID.AutoSize = True
        Me.RadioBCorrelationID.Location = New System.Drawing.Point(12, 54)
        Me.RadioBCorrelationID.Name = "RadioBCorrelationID"
        Me.RadioBCorrelationID.Size = New System.Drawing.Size(343, 17)
        Me.RadioBCorrelationID.TabIndex = 2
        Me.RadioBCorrelationID.Text = "Send CorrelationID where previous submission exceeded Poll count"
        Me.RadioBCorrelationID.UseVisualStyleBackColor = True
        '
        'ButtonCreateMessage
        '
        Me.ButtonCreateMessage.Enabled = False
        Me.ButtonCreateMessage.Location = New System.Drawing.Point(204, 315)
        Me.ButtonCreateMessage.Name = "ButtonCreateMessage"
        Me.ButtonCreateMessage.Size = New System.Drawing.Size(101, 22)
        Me.ButtonCreateMessage.TabIndex = 10
        Me.ButtonCreateMessage.Text = "Read Extracts"
        Me.ButtonCreateMessage.UseVisualStyleBackColor = True
        '
        'PanelFiles
        '
        Me.PanelFiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelFiles.Controls.Add(Me.TextFileOverclaim)
        Me.PanelFiles.Controls.Add(Me.ButtonOverclaimBrowse)
        Me.PanelFiles.Controls.Add(Me.Label4)
        Me.PanelFiles.Controls.Add(Me.GroupBoxGASDS)
        Me.PanelFiles.Controls.Add(Me.TextFileOtherIncome)
        Me.PanelFiles.Controls.Add(Me.ButtonOtherIncomeBrowse)
        Me.PanelFiles.Controls.Add(Me.Label1)
        Me.PanelFiles.Location = New System.Drawing.Point(0, 122)
        Me.PanelFiles.Name = "PanelFiles"
        Me.PanelFiles.Size = New System.Drawing.Size(741, 189)
        Me.PanelFiles.TabIndex = 6
        '
        'TextFileOverclaim
        '
        Me.TextFileOverclaim.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextFileOverclaim.Location = New System.Drawing.Point(9, 164)
        Me.TextFileOverclaim.Name = "TextFileOverclaim"
        Me.TextFileOverclaim.Size = New System.Drawing.Size(642, 20)
        Me.TextFileOverclaim.TabIndex = 5
        '
        'ButtonOverclaimBrowse
        '
        Me.ButtonOverclaimBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOverclaimBrowse.Location = New System.Drawing.Point(657, 162)
        Me.ButtonOverclaimBrowse.Name = "ButtonOverclaimBrowse"
        Me.ButtonOverclaimBrowse.Size = New System.Drawing.Size(76, 22)
        Me.ButtonOverclaimBrowse.TabIndex = 6
        Me.ButtonOverclaimBrowse.Text = "Browse"
        Me.ButtonOverclaimBrowse.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(6, 148)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(191, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Overclaim Adjustment CSV File Extract:"
        '
        'GroupBoxGASDS
        '
        Me.GroupBoxGASDS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxGASDS.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBoxGASDS.Controls.Add(Me.TextFileConnectedCharities)
        Me.GroupBoxGASDS.Controls.Add(Me.ButtonConnectedCharitiesBrowse)
        Me.GroupBoxGASDS.Controls.Add(Me.Label2)
        Me.GroupBoxGASDS.Controls.Add(Me.TextFileSmallDonations)
        Me.GroupBoxGASDS.Controls.Add(Me.ButtonSmallDonationsBrowse)
        Me.GroupBoxGASDS.Controls.Add(Me.Label3)
        Me.GroupBoxGASDS.Location = New System.Drawing.Point(5, 43)
        Me.GroupBoxGASDS.Name = "GroupBoxGASDS"
        Me.GroupBoxGASDS.Size = New System.Drawing.Size(728, 101)
        Me.GroupBoxGASDS.TabIndex = 3
        Me.GroupBoxGASDS.TabStop = False
        Me.GroupBoxGASDS.Text = "Gift Aid Small Donations Scheme (GASDS)"
        '
        'TextFileConnectedCharities
        '
        Me.TextFileConnectedCharities.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextFileConnectedCharities.Location = New System.Drawing.Point(8, 73)
        Me.TextFileConnectedCharities.Name = "TextFileConnectedCharities"
        Me.TextFileConnectedCharities.Size = New System.Drawing.Size(629, 20)
        Me.TextFileConnectedCharities.TabIndex = 4
        '
        'ButtonConnectedCharitiesBrowse
        '
        Me.ButtonConnectedCharitiesBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonConnectedCharitiesBrowse.Location = New System.Drawing.Point(643, 71)
        Me.ButtonConnectedCharitiesBrowse.Name = "ButtonConnectedCharitiesBrowse"
        Me.ButtonConnectedCharitiesBrowse.Size = New System.Drawing.Size(76, 22)
        Me.ButtonConnectedCharitiesBrowse.TabIndex = 5
        Me.ButtonConnectedCharitiesBrowse.Text = "Browse"
        Me.ButtonConnectedCharitiesBrowse.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(184, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Connected Charities CSV File Extract:"
        '
        'TextFileSmallDonations
        '
        Me.TextFileSmallDonations.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextFileSmallDonations.Location = New System.Drawing.Point(8, 35)
        Me.TextFileSmallDonations.Name = "TextFileSmallDonations"
        Me.TextFileSmallDonations.Size = New System.Drawing.Size(629, 20)
        Me.TextFileSmallDonations.TabIndex = 1
        '
        'ButtonSmallDonationsBrowse
        '
        Me.ButtonSmallDonationsBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSmallDonationsBrowse.Location = New System.Drawing.Point(643, 33)
        Me.ButtonSmallDonationsBrowse.Name = "ButtonSmallDonationsBrowse"
        Me.ButtonSmallDonationsBrowse.Size = New System.Drawing.Size(76, 22)
        Me.ButtonSmallDonationsBrowse.TabIndex = 2
        Me.ButtonSmallDonationsBrowse.Text = "Browse"
        Me.ButtonSmallDonationsBrowse.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(165, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Small Donations CSV File Extract:"
        '
        'TextFileOtherIncome
        '
        Me.TextFileOtherIncome.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextFileOtherIncome.Location = New System.Drawing.Point(9, 17)
        Me.TextFileOtherIncome.Name = "TextFileOtherIncome"
        Me.TextFileOtherIncome.Size = New System.Drawing.Size(642, 20)
        Me.TextFileOtherIncome.TabIndex = 1
        '
        'ButtonOtherIncomeBrowse
        '
        Me.ButtonOtherIncomeBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOtherIncomeBrowse.Location = New System.Drawing.Point(657, 15)
        Me.ButtonOtherIncomeBrowse.Name = "ButtonOtherIncomeBrowse"
        Me.ButtonOtherIncomeBrowse.Size = New System.Drawing.Size(76, 22)
        Me.ButtonOtherIncomeBrowse.TabIndex = 2
        Me.ButtonOtherIncomeBrowse.Text = "Browse"
        Me.ButtonOtherIncomeBrowse.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(163, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = """Other Income"" CSV File Extract:"
        '
        'TextFileMainDonations
        '
        Me.TextFileMainDonations.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextFileMainDonations.Location = New System.Drawing.Point(9, 97)
        Me.TextFileMainDonations.Name = "TextFileMainDonations"
        Me.TextFileMainDonations.Size = New System.Drawing.Size(642, 20)
        Me.TextFileMainDonations.TabIndex = 4
        '
        'ButtonMainDonationsBrowse
        '
        Me.ButtonMainDonationsBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonMainDonationsBrowse.Location = New System.Drawing.Point(657, 95)
        Me.ButtonMainDonationsBrowse.Name = "ButtonMainDonationsBrowse"
        Me.ButtonMainDonationsBrowse.Size = New System.Drawing.Size(76, 22)
        Me.ButtonMainDonationsBrowse.TabIndex = 5
        Me.ButtonMainDonationsBrowse.Text = "Browse"
        Me.ButtonMainDonationsBrowse.UseVisualStyleBackColor = True
        '
        'LabelFileType
        '
        Me.LabelFileType.AutoSize = True
        Me.LabelFileType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelFileType.Location = New System.Drawing.Point(6, 78)
        Me.LabelFileType.Name = "LabelFileType"
        Me.LabelFileType.Size = New System.Drawing.Size(163, 13)
        Me.LabelFileType.TabIndex = 3
        Me.LabelFileType.Text = "Main Donations CSV File Extract:"
        '
        'FGPMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(741, 543)
        Me.Controls.Add(Me.TextFileMainDonations)
        Me.Controls.Add(Me.ButtonMainDonationsBrowse)
        Me.Controls.Add(Me.LabelFileType)
        Me.Controls.Add(Me.PanelFiles)
        Me.Controls.Add(Me.ButtonCreateMessage)
        Me.Controls.Add(Me.RadioBCorrelationID)
        Me.Controls.Add(Me.RadioBDonationExtract)
        Me.Controls.Add(Me.ButtonDatePick)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.TextDateReclaim)
        Me.Controls.Add(Me.LabelDateReclaim)
        Me.Controls.Add(Me.RichTextResults)
        Me.Controls.Add(Me.ButtonSubmit)
        Me.Controls.Add(Me.ButtonConfigure)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(500, 560)
        Me.Name = "FGPMain"
        Me.Text = "Charities Online Gateway Porter"
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.PanelFiles.ResumeLayout(False)
        Me.PanelFiles.PerformLayout()
        Me.GroupBoxGASDS.ResumeLayout(False)
        Me.GroupBoxGASDS.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonConfigure As System.Windows.Forms.Button
    Friend WithEvents ButtonSubmit As System.Windows.Forms.Button
    Friend WithEvents RichTextResults As System.Windows.Forms.RichTextBox
    Friend WithEvents LabelDateReclaim As System.Windows.Forms.Label
    Friend WithEvents TextDateReclaim As System.Windows.Forms.TextBox
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ButtonDatePick As System.Windows.Forms.Button
    Friend WithEvents RadioBDonationExtract As System.Windows.Forms.RadioButton
    Friend WithEvents RadioBCorrelationID As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonCreateMessage As System.Windows.Forms.Button
    Friend WithEvents PanelFiles As System.Windows.Forms.Panel
    Friend WithEvents TextFileOverclaim As System.Windows.Forms.TextBox
    Friend WithEvents ButtonOverclaimBrowse As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxGASDS As System.Windows.Forms.GroupBox
    Friend WithEvents TextFileConnectedCharities As System.Windows.Forms.TextBox
    Friend WithEvents ButtonConnectedCharitiesBrowse As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextFileSmallDonations As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSmallDonationsBrowse As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextFileOtherIncome As System.Windows.Forms.TextBox
    Friend WithEvents ButtonOtherIncomeBrowse As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextFileMainDonations As System.Windows.Forms.TextBox
    Friend WithEvents ButtonMainDonationsBrowse As System.Windows.Forms.Button
    Friend WithEvents LabelFileType As System.Windows.Forms.Label

End Class
