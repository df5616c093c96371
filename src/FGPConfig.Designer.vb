Partial Class FGPConfig
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TabPageOutputFolders = New System.Windows.Forms.TabPage()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.ButtonBrowseFolderDebug = New System.Windows.Forms.Button()
        Me.ButtonBrowseFolderOutput = New System.Windows.Forms.Button()
        Me.TextBoxFolderDebug = New System.Windows.Forms.TextBox()
        Me.TextBoxFolderOutput = New System.Windows.Forms.TextBox()
        Me.LabelFolderLocationForAllOtherCommunicationOutputdebug = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TabPageOverclaimsFormat = New System.Windows.Forms.TabPage()
        Me.CheckBoxFirstRowIsHeaderOverclaim = New System.Windows.Forms.CheckBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.ButtonNextOverclaimAdjust = New System.Windows.Forms.Button()
        Me.TextFileOverclaimAdjust = New System.Windows.Forms.TextBox()
        Me.ButtonBrowseOverclaimAdjust = New System.Windows.Forms.Button()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.GridOverclaimAdjust = New System.Windows.Forms.DataGridView()
        Me.DGTBColNumberOverclaim = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGTBColTypeOverclaim = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.DGTBColExampleRowOverclaim = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPageConnectedCharities = New System.Windows.Forms.TabPage()
        Me.CheckBoxFirstRowIsHeaderConnectedCharity = New System.Windows.Forms.CheckBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.ButtonNextConnectedCharities = New System.Windows.Forms.Button()
        Me.TextFileConnectedCharities = New System.Windows.Forms.TextBox()
        Me.ButtonBrowseConnectedCharities = New System.Windows.Forms.Button()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.GridConnectedCharities = New System.Windows.Forms.DataGridView()
        Me.DGTBColNumberConnectedCharities = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGTBColTypeConnectedCharities = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.DGTBColExampleRowConnectedCharities = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPageSmallDonationsFormat = New System.Windows.Forms.TabPage()
        Me.CheckBoxFirstRowIsHeaderSmallDonations = New System.Windows.Forms.CheckBox()
        Me.TextAmountGASDSLimit = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.ButtonNextSmallDonations = New System.Windows.Forms.Button()
        Me.TextFileSmallDonations = New System.Windows.Forms.TextBox()
        Me.ButtonBrowseSmallDonations = New System.Windows.Forms.Button()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.GridSmallDonations = New System.Windows.Forms.DataGridView()
        Me.DGTBColNumberSmallDonations = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGTBColTypeSmallDonations = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.DGTBColExampleRowSmallDonations = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPageOtherIncomeFormat = New System.Windows.Forms.TabPage()
        Me.CheckBoxFirstRowIsHeaderOtherIncome = New System.Windows.Forms.CheckBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.ButtonNextOtherIncome = New System.Windows.Forms.Button()
        Me.TextFileOtherIncome = New System.Windows.Forms.TextBox()
        Me.ButtonBrowseOtherIncome = New System.Windows.Forms.Button()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.GridOtherIncome = New System.Windows.Forms.DataGridView()
        Me.DGTBColNumberOtherIncome = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGTBColTypeOtherIncome = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.DGTBColExampleOtherIncome = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPageDonationFileFormat = New System.Windows.Forms.TabPage()
        Me.CheckBoxFirstRowIsHeaderDonation = New System.Windows.Forms.CheckBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ButtonNextDonation = New System.Windows.Forms.Button()
        Me.TextFileMainDonation = New System.Windows.Forms.TextBox()
        Me.TextAmountMaximumDonation = New System.Windows.Forms.TextBox()
        Me.ButtonBrowseDonation = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.GridGift = New System.Windows.Forms.DataGridView()
        Me.DGTBColNumberDonation = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGTBColTypeDonation = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.DGTBColExampleRowDonation = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPageLogin = New System.Windows.Forms.TabPage()
        Me.ComboSchemaVersion = New System.Windows.Forms.ComboBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LabelStatus = New System.Windows.Forms.Label()
        Me.ButtonCheckLicence = New System.Windows.Forms.Button()
        Me.TextLicence = New System.Windows.Forms.TextBox()
        Me.TextGatewayPassword = New System.Windows.Forms.TextBox()
        Me.TextGatewayUserID = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.LabelDestination = New System.Windows.Forms.Label()
        Me.ComboDestination = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.CheckBCompress = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.NumUpDnMaxPoll = New System.Windows.Forms.NumericUpDown()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TabPageCharity = New System.Windows.Forms.TabPage()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextPostcode = New System.Windows.Forms.TextBox()
        Me.TextTelephone = New System.Windows.Forms.TextBox()
        Me.TextAuthOffSurname = New System.Windows.Forms.TextBox()
        Me.TextForenameOrTrustee = New System.Windows.Forms.TextBox()
        Me.TextAuthOffTitle = New System.Windows.Forms.TextBox()
        Me.TextRegulatorNumber = New System.Windows.Forms.TextBox()
        Me.TextRegulatorOther = New System.Windows.Forms.TextBox()
        Me.TextRefCharity = New System.Windows.Forms.TextBox()
        Me.TextNameCharity = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LabelAuthOfficialSurname = New System.Windows.Forms.Label()
        Me.LabelForenameOrTrustee = New System.Windows.Forms.Label()
        Me.LabelAuthOfficialTitle = New System.Windows.Forms.Label()
        Me.RadioBTrustee = New System.Windows.Forms.RadioButton()
        Me.RadioBAuthOfficial = New System.Windows.Forms.RadioButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LabelRegulatorName = New System.Windows.Forms.Label()
        Me.ComboRegulator = New System.Windows.Forms.ComboBox()
        Me.LabelRegulator = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabControlConfig = New System.Windows.Forms.TabControl()
        Me.TabPageProxy = New System.Windows.Forms.TabPage()
        Me.GroupBProxy = New System.Windows.Forms.GroupBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.TextProxyPassword = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TextProxyDomain = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TextProxyUser = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TextProxyAddress = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.CheckBProxy = New System.Windows.Forms.CheckBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabPageOutputFolders.SuspendLayout()
        Me.TabPageOverclaimsFormat.SuspendLayout()
        CType(Me.GridOverclaimAdjust, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageConnectedCharities.SuspendLayout()
        CType(Me.GridConnectedCharities, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageSmallDonationsFormat.SuspendLayout()
        CType(Me.GridSmallDonations, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageOtherIncomeFormat.SuspendLayout()
        CType(Me.GridOtherIncome, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageDonationFileFormat.SuspendLayout()
        CType(Me.GridGift, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageLogin.SuspendLayout()
        CType(Me.NumUpDnMaxPoll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageCharity.SuspendLayout()
        Me.TabControlConfig.SuspendLayout()
        Me.TabPageProxy.SuspendLayout()
        Me.GroupBProxy.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonOK, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonCancel, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(684, 500)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ButtonOK.Location = New System.Drawing.Point(3, 3)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(67, 23)
        Me.ButtonOK.TabIndex = 0
        Me.ButtonOK.Text = "OK"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(76, 3)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(67, 23)
        Me.ButtonCancel.TabIndex = 1
        Me.ButtonCancel.Text = "Cancel"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(6, 13)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(175, 13)
        Me.Label29.TabIndex = 0
        Me.Label29.Text = "Gateway communication files."
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(6, 129)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(238, 13)
        Me.Label18.TabIndex = 4
        Me.Label18.Text = "Folder location for all other communication output"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(6, 66)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(288, 13)
        Me.Label17.TabIndex = 1
        Me.Label17.Text = "Folder location for rejection, submission, receipt and log files"
        '
        'TabPageOutputFolders
        '
        Me.TabPageOutputFolders.Controls.Add(Me.Label31)
        Me.TabPageOutputFolders.Controls.Add(Me.ButtonBrowseFolderDebug)
        Me.TabPageOutputFolders.Controls.Add(Me.ButtonBrowseFolderOutput)
        Me.TabPageOutputFolders.Controls.Add(Me.TextBoxFolderDebug)
        Me.TabPageOutputFolders.Controls.Add(Me.TextBoxFolderOutput)
        Me.TabPageOutputFolders.Controls.Add(Me.LabelFolderLocationForAllOtherCommunicationOutputdebug)
        Me.TabPageOutputFolders.Controls.Add(Me.Label33)
        Me.TabPageOutputFolders.Location = New System.Drawing.Point(4, 22)
        Me.TabPageOutputFolders.Name = "TabPageOutputFolders"
        Me.TabPageOutputFolders.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageOutputFolders.Size = New System.Drawing.Size(817, 467)
        Me.TabPageOutputFolders.TabIndex = 7
        Me.TabPageOutputFolders.Text = "Output Folders"
        Me.TabPageOutputFolders.UseVisualStyleBackColor = True
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(6, 13)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(202, 13)
        Me.Label31.TabIndex = 0
        Me.Label31.Text = "Gateway communication files."
        '
        'ButtonBrowseFolderDebug
        '
        Me.ButtonBrowseFolderDebug.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonBrowseFolderDebug.Location = New System.Drawing.Point(487, 151)
        Me.ButtonBrowseFolderDebug.Name = "ButtonBrowseFolderDebug"
        Me.ButtonBrowseFolderDebug.Size = New System.Drawing.Size(60, 22)
        Me.ButtonBrowseFolderDebug.TabIndex = 6
        Me.ButtonBrowseFolderDebug.Text = "Browse"
        Me.ButtonBrowseFolderDebug.UseVisualStyleBackColor = True
        '
        'ButtonBrowseFolderOutput
        '
        Me.ButtonBrowseFolderOutput.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonBrowseFolderOutput.Location = New System.Drawing.Point(487, 82)
        Me.ButtonBrowseFolderOutput.Name = "ButtonBrowseFolderOutput"
        Me.ButtonBrowseFolderOutput.Size = New System.Drawing.Size(60, 22)
        Me.ButtonBrowseFolderOutput.TabIndex = 3
        Me.ButtonBrowseFolderOutput.Text = "Browse"
        Me.ButtonBrowseFolderOutput.UseVisualStyleBackColor = True
        '
        'TextBoxFolderDebug
        '
        Me.TextBoxFolderDebug.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxFolderDebug.Location = New System.Drawing.Point(6, 151)
        Me.TextBoxFolderDebug.Name = "TextBoxFolderDebug"
        Me.TextBoxFolderDebug.Size = New System.Drawing.Size(475, 20)
        Me.TextBoxFolderDebug.TabIndex = 5
        '
        'TextBoxFolderOutput
        '
        Me.TextBoxFolderOutput.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxFolderOutput.Location = New System.Drawing.Point(6, 82)
        Me.TextBoxFolderOutput.Name = "TextBoxFolderOutput"
        Me.TextBoxFolderOutput.Size = New System.Drawing.Size(475, 20)
        Me.TextBoxFolderOutput.TabIndex = 2
        '
        'LabelFolderLocationForAllOtherCommunicationOutputdebug
        '
        Me.LabelFolderLocationForAllOtherCommunicationOutputdebug.AutoSize = True
        Me.LabelFolderLocationForAllOtherCommunicationOutputdebug.Location = New System.Drawing.Point(6, 129)
        Me.LabelFolderLocationForAllOtherCommunicationOutputdebug.Name = "LabelFolderLocationForAllOtherCommunicationOutputdebug"
        Me.LabelFolderLocationForAllOtherCommunicationOutputdebug.Size = New System.Drawing.Size(277, 13)
        Me.LabelFolderLocationForAllOtherCommunicationOutputdebug.TabIndex = 4
        Me.LabelFolderLocationForAllOtherCommunicationOutputdebug.Text = "Folder location for all other communication output (debug)"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(6, 66)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(288, 13)
        Me.Label33.TabIndex = 1
        Me.Label33.Text = "Folder location for rejection, submission, receipt and log files"
        '
        'TabPageOverclaimsFormat
        '
        Me.TabPageOverclaimsFormat.Controls.Add(Me.CheckBoxFirstRowIsHeaderOverclaim)
        Me.TabPageOverclaimsFormat.Controls.Add(Me.Label32)
        Me.TabPageOverclaimsFormat.Controls.Add(Me.ButtonNextOverclaimAdjust)
        Me.TabPageOverclaimsFormat.Controls.Add(Me.TextFileOverclaimAdjust)
        Me.TabPageOverclaimsFormat.Controls.Add(Me.ButtonBrowseOverclaimAdjust)
        Me.TabPageOverclaimsFormat.Controls.Add(Me.Label41)
        Me.TabPageOverclaimsFormat.Controls.Add(Me.GridOverclaimAdjust)
        Me.TabPageOverclaimsFormat.Location = New System.Drawing.Point(4, 22)
        Me.TabPageOverclaimsFormat.Name = "TabPageOverclaimsFormat"
        Me.TabPageOverclaimsFormat.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageOverclaimsFormat.Size = New System.Drawing.Size(817, 467)
        Me.TabPageOverclaimsFormat.TabIndex = 6
        Me.TabPageOverclaimsFormat.Text = "Overclaims Format"
        Me.TabPageOverclaimsFormat.UseVisualStyleBackColor = True
        '
        'CheckBoxFirstRowIsHeaderOverclaim
        '
        Me.CheckBoxFirstRowIsHeaderOverclaim.AutoSize = True
        Me.CheckBoxFirstRowIsHeaderOverclaim.Location = New System.Drawing.Point(700, 4)
        Me.CheckBoxFirstRowIsHeaderOverclaim.Name = "CheckBoxFirstRowIsHeaderOverclaim"
        Me.CheckBoxFirstRowIsHeaderOverclaim.Size = New System.Drawing.Size(111, 17)
        Me.CheckBoxFirstRowIsHeaderOverclaim.TabIndex = 1
        Me.CheckBoxFirstRowIsHeaderOverclaim.Text = "First row is header"
        Me.CheckBoxFirstRowIsHeaderOverclaim.UseVisualStyleBackColor = True
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(5, 5)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(478, 13)
        Me.Label32.TabIndex = 0
        Me.Label32.Text = "Select the type for each column in the overclaim adjustment extract file"
        '
        'ButtonNextOverclaimAdjust
        '
        Me.ButtonNextOverclaimAdjust.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonNextOverclaimAdjust.Location = New System.Drawing.Point(427, 392)
        Me.ButtonNextOverclaimAdjust.Name = "ButtonNextOverclaimAdjust"
        Me.ButtonNextOverclaimAdjust.Size = New System.Drawing.Size(93, 22)
        Me.ButtonNextOverclaimAdjust.TabIndex = 6
        Me.ButtonNextOverclaimAdjust.Text = "Next"
        Me.ButtonNextOverclaimAdjust.UseVisualStyleBackColor = True
        '
        'TextFileOverclaimAdjust
        '
        Me.TextFileOverclaimAdjust.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextFileOverclaimAdjust.Location = New System.Drawing.Point(7, 372)
        Me.TextFileOverclaimAdjust.Name = "TextFileOverclaimAdjust"
        Me.TextFileOverclaimAdjust.Size = New System.Drawing.Size(513, 20)
        Me.TextFileOverclaimAdjust.TabIndex = 4
        '
        'ButtonBrowseOverclaimAdjust
        '
        Me.ButtonBrowseOverclaimAdjust.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonBrowseOverclaimAdjust.Location = New System.Drawing.Point(520, 371)
        Me.ButtonBrowseOverclaimAdjust.Name = "ButtonBrowseOverclaimAdjust"
        Me.ButtonBrowseOverclaimAdjust.Size = New System.Drawing.Size(76, 22)
        Me.ButtonBrowseOverclaimAdjust.TabIndex = 5
        Me.ButtonBrowseOverclaimAdjust.Text = "Browse"
        Me.ButtonBrowseOverclaimAdjust.UseVisualStyleBackColor = True
        '
        'Label41
        '
        Me.Label41.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(7, 353)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(421, 13)
        Me.Label41.TabIndex = 3
        Me.Label41.Text = "Load an overclaim adjustment CSV extract file to set the columns and fill example" & _
            " values"
        '
        'GridOverclaimAdjust
        '
        Me.GridOverclaimAdjust.AllowUserToAddRows = False
        Me.GridOverclaimAdjust.AllowUserToDeleteRows = False
        Me.GridOverclaimAdjust.AllowUserToResizeRows = False
        Me.GridOverclaimAdjust.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridOverclaimAdjust.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridOverclaimAdjust.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGTBColNumberOverclaim, Me.DGTBColTypeOverclaim, Me.DGTBColExampleRowOverclaim})
        Me.GridOverclaimAdjust.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.GridOverclaimAdjust.Location = New System.Drawing.Point(0, 27)
        Me.GridOverclaimAdjust.MultiSelect = False
        Me.GridOverclaimAdjust.Name = "GridOverclaimAdjust"
        Me.GridOverclaimAdjust.Size = New System.Drawing.Size(811, 322)
        Me.GridOverclaimAdjust.TabIndex = 2
        Me.GridOverclaimAdjust.VirtualMode = True
        '
        'DGTBColNumberOverclaim
        '
        Me.DGTBColNumberOverclaim.HeaderText = "Column"
        Me.DGTBColNumberOverclaim.Name = "DGTBColNumberOverclaim"
        Me.DGTBColNumberOverclaim.ReadOnly = True
        Me.DGTBColNumberOverclaim.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGTBColTypeOverclaim
        '
        Me.DGTBColTypeOverclaim.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.DGTBColTypeOverclaim.HeaderText = "Type"
        Me.DGTBColTypeOverclaim.Items.AddRange(New Object() {"Ignore", "Title", "Forename", "Surname", "HouseNum", "Address", "PostCode", "GiftDate", "Amount", "IsSponsored"})
        Me.DGTBColTypeOverclaim.MaxDropDownItems = 10
        Me.DGTBColTypeOverclaim.Name = "DGTBColTypeOverclaim"
        Me.DGTBColTypeOverclaim.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGTBColTypeOverclaim.Width = 150
        '
        'DGTBColExampleRowOverclaim
        '
        Me.DGTBColExampleRowOverclaim.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DGTBColExampleRowOverclaim.HeaderText = "Example Values"
        Me.DGTBColExampleRowOverclaim.Name = "DGTBColExampleRowOverclaim"
        Me.DGTBColExampleRowOverclaim.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TabPageConnectedCharities
        '
        Me.TabPageConnectedCharities.Controls.Add(Me.CheckBoxFirstRowIsHeaderConnectedCharity)
        Me.TabPageConnectedCharities.Controls.Add(Me.Label38)
        Me.TabPageConnectedCharities.Controls.Add(Me.ButtonNextConnectedCharities)
        Me.TabPageConnectedCharities.Controls.Add(Me.TextFileConnectedCharities)
        Me.TabPageConnectedCharities.Controls.Add(Me.ButtonBrowseConnectedCharities)
        Me.TabPageConnectedCharities.Controls.Add(Me.Label39)
        Me.TabPageConnectedCharities.Controls.Add(Me.GridConnectedCharities)
        Me.TabPageConnectedCharities.Location = New System.Drawing.Point(4, 22)
        Me.TabPageConnectedCharities.Name = "TabPageConnectedCharities"
        Me.TabPageConnectedCharities.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageConnectedCharities.Size = New System.Drawing.Size(817, 467)
        Me.TabPageConnectedCharities.TabIndex = 5
        Me.TabPageConnectedCharities.Text = "Connected Charities"
        Me.TabPageConnectedCharities.UseVisualStyleBackColor = True
        '
        'CheckBoxFirstRowIsHeaderConnectedCharity
        '
        Me.CheckBoxFirstRowIsHeaderConnectedCharity.AutoSize = True
        Me.CheckBoxFirstRowIsHeaderConnectedCharity.Location = New System.Drawing.Point(700, 4)
        Me.CheckBoxFirstRowIsHeaderConnectedCharity.Name = "CheckBoxFirstRowIsHeaderConnectedCharity"
        Me.CheckBoxFirstRowIsHeaderConnectedCharity.Size = New System.Drawing.Size(111, 17)
        Me.CheckBoxFirstRowIsHeaderConnectedCharity.TabIndex = 1
        Me.CheckBoxFirstRowIsHeaderConnectedCharity.Text = "First row is header"
        Me.CheckBoxFirstRowIsHeaderConnectedCharity.UseVisualStyleBackColor = True
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(5, 5)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(463, 13)
        Me.Label38.TabIndex = 0
        Me.Label38.Text = "Select the type for each column in the connected charities extract file"
        '
        'ButtonNextConnectedCharities
        '
        Me.ButtonNextConnectedCharities.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonNextConnectedCharities.Location = New System.Drawing.Point(427, 392)
        Me.ButtonNextConnectedCharities.Name = "ButtonNextConnectedCharities"
        Me.ButtonNextConnectedCharities.Size = New System.Drawing.Size(93, 22)
        Me.ButtonNextConnectedCharities.TabIndex = 6
        Me.ButtonNextConnectedCharities.Text = "Next"
        Me.ButtonNextConnectedCharities.UseVisualStyleBackColor = True
        '
        'TextFileConnectedCharities
        '
        Me.TextFileConnectedCharities.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextFileConnectedCharities.Location = New System.Drawing.Point(7, 372)
        Me.TextFileConnectedCharities.Name = "TextFileConnectedCharities"
        Me.TextFileConnectedCharities.Size = New System.Drawing.Size(513, 20)
        Me.TextFileConnectedCharities.TabIndex = 4
        '
        'ButtonBrowseConnectedCharities
        '
        Me.ButtonBrowseConnectedCharities.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonBrowseConnectedCharities.Location = New System.Drawing.Point(520, 371)
        Me.ButtonBrowseConnectedCharities.Name = "ButtonBrowseConnectedCharities"
        Me.ButtonBrowseConnectedCharities.Size = New System.Drawing.Size(76, 22)
        Me.ButtonBrowseConnectedCharities.TabIndex = 5
        Me.ButtonBrowseConnectedCharities.Text = "Browse"
        Me.ButtonBrowseConnectedCharities.UseVisualStyleBackColor = True
        '
        'Label39
        '
        Me.Label39.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(7, 353)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(409, 13)
        Me.Label39.TabIndex = 3
        Me.Label39.Text = "Load a connected charities CSV extract file to set the columns and fill example va" & _
            "lues"
        '
        'GridConnectedCharities
        '
        Me.GridConnectedCharities.AllowUserToAddRows = False
        Me.GridConnectedCharities.AllowUserToDeleteRows = False
        Me.GridConnectedCharities.AllowUserToResizeRows = False
        Me.GridConnectedCharities.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridConnectedCharities.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridConnectedCharities.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGTBColNumberConnectedCharities, Me.DGTBColTypeConnectedCharities, Me.DGTBColExampleRowConnectedCharities})
        Me.GridConnectedCharities.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.GridConnectedCharities.Location = New System.Drawing.Point(0, 27)
        Me.GridConnectedCharities.MultiSelect = False
        Me.GridConnectedCharities.Name = "GridConnectedCharities"
        Me.GridConnectedCharities.Size = New System.Drawing.Size(811, 322)
        Me.GridConnectedCharities.TabIndex = 2
        Me.GridConnectedCharities.VirtualMode = True
        '
        'DGTBColNumberConnectedCharities
        '
        Me.DGTBColNumberConnectedCharities.HeaderText = "Column"
        Me.DGTBColNumberConnectedCharities.Name = "DGTBColNumberConnectedCharities"
        Me.DGTBColNumberConnectedCharities.ReadOnly = True
        Me.DGTBColNumberConnectedCharities.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGTBColTypeConnectedCharities
        '
        Me.DGTBColTypeConnectedCharities.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.DGTBColTypeConnectedCharities.HeaderText = "Type"
        Me.DGTBColTypeConnectedCharities.Items.AddRange(New Object() {"Ignore", "Title", "Forename", "Surname", "HouseNum", "Address", "PostCode", "GiftDate", "Amount", "IsSponsored"})
        Me.DGTBColTypeConnectedCharities.MaxDropDownItems = 10
        Me.DGTBColTypeConnectedCharities.Name = "DGTBColTypeConnectedCharities"
        Me.DGTBColTypeConnectedCharities.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGTBColTypeConnectedCharities.Width = 150
        '
        'DGTBColExampleRowConnectedCharities
        '
        Me.DGTBColExampleRowConnectedCharities.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DGTBColExampleRowConnectedCharities.HeaderText = "Example Values"
        Me.DGTBColExampleRowConnectedCharities.Name = "DGTBColExampleRowConnectedCharities"
        Me.DGTBColExampleRowConnectedCharities.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TabPageSmallDonationsFormat
        '
        Me.TabPageSmallDonationsFormat.Controls.Add(Me.CheckBoxFirstRowIsHeaderSmallDonations)
        Me.TabPageSmallDonationsFormat.Controls.Add(Me.TextAmountGASDSLimit)
        Me.TabPageSmallDonationsFormat.Controls.Add(Me.Label40)
        Me.TabPageSmallDonationsFormat.Controls.Add(Me.Label36)
        Me.TabPageSmallDonationsFormat.Controls.Add(Me.ButtonNextSmallDonations)
        Me.TabPageSmallDonationsFormat.Controls.Add(Me.TextFileSmallDonations)
        Me.TabPageSmallDonationsFormat.Controls.Add(Me.ButtonBrowseSmallDonations)
        Me.TabPageSmallDonationsFormat.Controls.Add(Me.Label37)
        Me.TabPageSmallDonationsFormat.Controls.Add(Me.GridSmallDonations)
        Me.TabPageSmallDonationsFormat.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSmallDonationsFormat.Name = "TabPageSmallDonationsFormat"
        Me.TabPageSmallDonationsFormat.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageSmallDonationsFormat.Size = New System.Drawing.Size(817, 467)
        Me.TabPageSmallDonationsFormat.TabIndex = 4
        Me.TabPageSmallDonationsFormat.Text = "Small Donations Format"
        Me.TabPageSmallDonationsFormat.UseVisualStyleBackColor = True
        '
        'CheckBoxFirstRowIsHeaderSmallDonations
        '
        Me.CheckBoxFirstRowIsHeaderSmallDonations.AutoSize = True
        Me.CheckBoxFirstRowIsHeaderSmallDonations.Location = New System.Drawing.Point(700, 4)
        Me.CheckBoxFirstRowIsHeaderSmallDonations.Name = "CheckBoxFirstRowIsHeaderSmallDonations"
        Me.CheckBoxFirstRowIsHeaderSmallDonations.Size = New System.Drawing.Size(111, 17)
        Me.CheckBoxFirstRowIsHeaderSmallDonations.TabIndex = 1
        Me.CheckBoxFirstRowIsHeaderSmallDonations.Text = "First row is header"
        Me.CheckBoxFirstRowIsHeaderSmallDonations.UseVisualStyleBackColor = True
        '
        'TextAmountGASDSLimit
        '
        Me.TextAmountGASDSLimit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextAmountGASDSLimit.Location = New System.Drawing.Point(206, 413)
        Me.TextAmountGASDSLimit.Name = "TextAmountGASDSLimit"
        Me.TextAmountGASDSLimit.Size = New System.Drawing.Size(91, 20)
        Me.TextAmountGASDSLimit.TabIndex = 8
        '
        'Label40
        '
        Me.Label40.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(11, 416)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(183, 13)
        Me.Label40.TabIndex = 7
        Me.Label40.Text = "Reject if small donations line exceeds"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(5, 5)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(438, 13)
        Me.Label36.TabIndex = 0
        Me.Label36.Text = "Select the type for each column in the small donations extract file"
        '
        'ButtonNextSmallDonations
        '
        Me.ButtonNextSmallDonations.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonNextSmallDonations.Location = New System.Drawing.Point(427, 392)
        Me.ButtonNextSmallDonations.Name = "ButtonNextSmallDonations"
        Me.ButtonNextSmallDonations.Size = New System.Drawing.Size(93, 22)
        Me.ButtonNextSmallDonations.TabIndex = 6
        Me.ButtonNextSmallDonations.Text = "Next"
        Me.ButtonNextSmallDonations.UseVisualStyleBackColor = True
        '
        'TextFileSmallDonations
        '
        Me.TextFileSmallDonations.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextFileSmallDonations.Location = New System.Drawing.Point(7, 372)
        Me.TextFileSmallDonations.Name = "TextFileSmallDonations"
        Me.TextFileSmallDonations.Size = New System.Drawing.Size(513, 20)
        Me.TextFileSmallDonations.TabIndex = 4
        '
        'ButtonBrowseSmallDonations
        '
        Me.ButtonBrowseSmallDonations.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonBrowseSmallDonations.Location = New System.Drawing.Point(520, 371)
        Me.ButtonBrowseSmallDonations.Name = "ButtonBrowseSmallDonations"
        Me.ButtonBrowseSmallDonations.Size = New System.Drawing.Size(76, 22)
        Me.ButtonBrowseSmallDonations.TabIndex = 5
        Me.ButtonBrowseSmallDonations.Text = "Browse"
        Me.ButtonBrowseSmallDonations.UseVisualStyleBackColor = True
        '
        'Label37
        '
        Me.Label37.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(7, 353)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(388, 13)
        Me.Label37.TabIndex = 3
        Me.Label37.Text = "Load a small donations CSV extract file to set the columns and fill example values" & _
            ""
        '
        'GridSmallDonations
        '
        Me.GridSmallDonations.AllowUserToAddRows = False
        Me.GridSmallDonations.AllowUserToDeleteRows = False
        Me.GridSmallDonations.AllowUserToResizeRows = False
        Me.GridSmallDonations.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridSmallDonations.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridSmallDonations.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGTBColNumberSmallDonations, Me.DGTBColTypeSmallDonations, Me.DGTBColExampleRowSmallDonations})
        Me.GridSmallDonations.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.GridSmallDonations.Location = New System.Drawing.Point(0, 27)
        Me.GridSmallDonations.MultiSelect = False
        Me.GridSmallDonations.Name = "GridSmallDonations"
        Me.GridSmallDonations.Size = New System.Drawing.Size(811, 322)
        Me.GridSmallDonations.TabIndex = 2
        Me.GridSmallDonations.VirtualMode = True
        '
        'DGTBColNumberSmallDonations
        '
        Me.DGTBColNumberSmallDonations.HeaderText = "Column"
        Me.DGTBColNumberSmallDonations.Name = "DGTBColNumberSmallDonations"
        Me.DGTBColNumberSmallDonations.ReadOnly = True
        Me.DGTBColNumberSmallDonations.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGTBColTypeSmallDonations
        '
        Me.DGTBColTypeSmallDonations.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.DGTBColTypeSmallDonations.HeaderText = "Type"
        Me.DGTBColTypeSmallDonations.Items.AddRange(New Object() {"Ignore", "Title", "Forename", "Surname", "HouseNum", "Address", "PostCode", "GiftDate", "Amount", "IsSponsored"})
        Me.DGTBColTypeSmallDonations.MaxDropDownItems = 10
        Me.DGTBColTypeSmallDonations.Name = "DGTBColTypeSmallDonations"
        Me.DGTBColTypeSmallDonations.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGTBColTypeSmallDonations.Width = 150
        '
        'DGTBColExampleRowSmallDonations
        '
        Me.DGTBColExampleRowSmallDonations.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DGTBColExampleRowSmallDonations.HeaderText = "Example Values"
        Me.DGTBColExampleRowSmallDonations.Name = "DGTBColExampleRowSmallDonations"
        Me.DGTBColExampleRowSmallDonations.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TabPageOtherIncomeFormat
        '
        Me.TabPageOtherIncomeFormat.Controls.Add(Me.CheckBoxFirstRowIsHeaderOtherIncome)
        Me.TabPageOtherIncomeFormat.Controls.Add(Me.Label34)
        Me.TabPageOtherIncomeFormat.Controls.Add(Me.ButtonNextOtherIncome)
        Me.TabPageOtherIncomeFormat.Controls.Add(Me.TextFileOtherIncome)
        Me.TabPageOtherIncomeFormat.Controls.Add(Me.ButtonBrowseOtherIncome)
        Me.TabPageOtherIncomeFormat.Controls.Add(Me.Label35)
        Me.TabPageOtherIncomeFormat.Controls.Add(Me.GridOtherIncome)
        Me.TabPageOtherIncomeFormat.Location = New System.Drawing.Point(4, 22)
        Me.TabPageOtherIncomeFormat.Name = "TabPageOtherIncomeFormat"
        Me.TabPageOtherIncomeFormat.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageOtherIncomeFormat.Size = New System.Drawing.Size(817, 467)
        Me.TabPageOtherIncomeFormat.TabIndex = 3
        Me.TabPageOtherIncomeFormat.Text = "Other Income Format"
        Me.TabPageOtherIncomeFormat.UseVisualStyleBackColor = True
        '
        'CheckBoxFirstRowIsHeaderOtherIncome
        '
        Me.CheckBoxFirstRowIsHeaderOtherIncome.AutoSize = True
        Me.CheckBoxFirstRowIsHeaderOtherIncome.Location = New System.Drawing.Point(700, 4)
        Me.CheckBoxFirstRowIsHeaderOtherIncome.Name = "CheckBoxFirstRowIsHeaderOtherIncome"
        Me.CheckBoxFirstRowIsHeaderOtherIncome.Size = New System.Drawing.Size(111, 17)
        Me.CheckBoxFirstRowIsHeaderOtherIncome.TabIndex = 1
        Me.CheckBoxFirstRowIsHeaderOtherIncome.Text = "First row is header"
        Me.CheckBoxFirstRowIsHeaderOtherIncome.UseVisualStyleBackColor = True
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(5, 5)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(438, 13)
        Me.Label34.TabIndex = 0
        Me.Label34.Text = "Select the type for each column in the ""Other Income"" extract file"
        '
        'ButtonNextOtherIncome
        '
        Me.ButtonNextOtherIncome.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonNextOtherIncome.Location = New System.Drawing.Point(427, 392)
        Me.ButtonNextOtherIncome.Name = "ButtonNextOtherIncome"
        Me.ButtonNextOtherIncome.Size = New System.Drawing.Size(93, 22)
        Me.ButtonNextOtherIncome.TabIndex = 6
        Me.ButtonNextOtherIncome.Text = "Next"
        Me.ButtonNextOtherIncome.UseVisualStyleBackColor = True
        '
        'TextFileOtherIncome
        '
        Me.TextFileOtherIncome.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextFileOtherIncome.Location = New System.Drawing.Point(7, 372)
        Me.TextFileOtherIncome.Name = "TextFileOtherIncome"
        Me.TextFileOtherIncome.Size = New System.Drawing.Size(513, 20)
        Me.TextFileOtherIncome.TabIndex = 4
        '
        'ButtonBrowseOtherIncome
        '
        Me.ButtonBrowseOtherIncome.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonBrowseOtherIncome.Location = New System.Drawing.Point(520, 371)
        Me.ButtonBrowseOtherIncome.Name = "ButtonBrowseOtherIncome"
        Me.ButtonBrowseOtherIncome.Size = New System.Drawing.Size(76, 22)
        Me.ButtonBrowseOtherIncome.TabIndex = 5
        Me.ButtonBrowseOtherIncome.Text = "Browse"
        Me.ButtonBrowseOtherIncome.UseVisualStyleBackColor = True
        '
        'Label35
        '
        Me.Label35.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(7, 353)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(396, 13)
        Me.Label35.TabIndex = 3
        Me.Label35.Text = "Load an ""Other Income"" CSV extract file to set the columns and fill example value" & _
            "s"
        '
        'GridOtherIncome
        '
        Me.GridOtherIncome.AllowUserToAddRows = False
        Me.GridOtherIncome.AllowUserToDeleteRows = False
        Me.GridOtherIncome.AllowUserToResizeRows = False
        Me.GridOtherIncome.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridOtherIncome.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridOtherIncome.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGTBColNumberOtherIncome, Me.DGTBColTypeOtherIncome, Me.DGTBColExampleOtherIncome})
        Me.GridOtherIncome.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.GridOtherIncome.Location = New System.Drawing.Point(0, 27)
        Me.GridOtherIncome.MultiSelect = False
        Me.GridOtherIncome.Name = "GridOtherIncome"
        Me.GridOtherIncome.Size = New System.Drawing.Size(811, 323)
        Me.GridOtherIncome.TabIndex = 2
        Me.GridOtherIncome.VirtualMode = True
        '
        'DGTBColNumberOtherIncome
        '
        Me.DGTBColNumberOtherIncome.HeaderText = "Column"
        Me.DGTBColNumberOtherIncome.Name = "DGTBColNumberOtherIncome"
        Me.DGTBColNumberOtherIncome.ReadOnly = True
        Me.DGTBColNumberOtherIncome.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGTBColTypeOtherIncome
        '
        Me.DGTBColTypeOtherIncome.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.DGTBColTypeOtherIncome.HeaderText = "Type"
        Me.DGTBColTypeOtherIncome.Items.AddRange(New Object() {"Ignore", "Title", "Forename", "Surname", "HouseNum", "Address", "PostCode", "GiftDate", "Amount", "IsSponsored"})
        Me.DGTBColTypeOtherIncome.MaxDropDownItems = 10
        Me.DGTBColTypeOtherIncome.Name = "DGTBColTypeOtherIncome"
        Me.DGTBColTypeOtherIncome.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGTBColTypeOtherIncome.Width = 150
        '
        'DGTBColExampleOtherIncome
        '
        Me.DGTBColExampleOtherIncome.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DGTBColExampleOtherIncome.HeaderText = "Example Values"
        Me.DGTBColExampleOtherIncome.Name = "DGTBColExampleOtherIncome"
        Me.DGTBColExampleOtherIncome.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TabPageDonationFileFormat
        '
        Me.TabPageDonationFileFormat.Controls.Add(Me.CheckBoxFirstRowIsHeaderDonation)
        Me.TabPageDonationFileFormat.Controls.Add(Me.Label30)
        Me.TabPageDonationFileFormat.Controls.Add(Me.Label8)
        Me.TabPageDonationFileFormat.Controls.Add(Me.ButtonNextDonation)
        Me.TabPageDonationFileFormat.Controls.Add(Me.TextFileMainDonation)
        Me.TabPageDonationFileFormat.Controls.Add(Me.TextAmountMaximumDonation)
        Me.TabPageDonationFileFormat.Controls.Add(Me.ButtonBrowseDonation)
        Me.TabPageDonationFileFormat.Controls.Add(Me.Label6)
        Me.TabPageDonationFileFormat.Controls.Add(Me.Label24)
        Me.TabPageDonationFileFormat.Controls.Add(Me.GridGift)
        Me.TabPageDonationFileFormat.Location = New System.Drawing.Point(4, 22)
        Me.TabPageDonationFileFormat.Name = "TabPageDonationFileFormat"
        Me.TabPageDonationFileFormat.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageDonationFileFormat.Size = New System.Drawing.Size(817, 467)
        Me.TabPageDonationFileFormat.TabIndex = 2
        Me.TabPageDonationFileFormat.Text = "Donation File Format"
        Me.TabPageDonationFileFormat.UseVisualStyleBackColor = True
        '
        'CheckBoxFirstRowIsHeaderDonation
        '
        Me.CheckBoxFirstRowIsHeaderDonation.AutoSize = True
        Me.CheckBoxFirstRowIsHeaderDonation.Location = New System.Drawing.Point(700, 4)
        Me.CheckBoxFirstRowIsHeaderDonation.Name = "CheckBoxFirstRowIsHeaderDonation"
        Me.CheckBoxFirstRowIsHeaderDonation.Size = New System.Drawing.Size(111, 17)
        Me.CheckBoxFirstRowIsHeaderDonation.TabIndex = 1
        Me.CheckBoxFirstRowIsHeaderDonation.Text = "First row is header"
        Me.CheckBoxFirstRowIsHeaderDonation.UseVisualStyleBackColor = True
        '
        'Label30
        '
        Me.Label30.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(1, 427)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(581, 13)
        Me.Label30.TabIndex = 9
        Me.Label30.Text = "Note: the 'Ignore' column is useful for linking validation failure rows to the da" & _
            "ta source."
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(5, 5)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(392, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Select the type for each column in the donation extract file"
        '
        'ButtonNextDonation
        '
        Me.ButtonNextDonation.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonNextDonation.Location = New System.Drawing.Point(427, 392)
        Me.ButtonNextDonation.Name = "ButtonNextDonation"
        Me.ButtonNextDonation.Size = New System.Drawing.Size(93, 22)
        Me.ButtonNextDonation.TabIndex = 6
        Me.ButtonNextDonation.Text = "Next"
        Me.ButtonNextDonation.UseVisualStyleBackColor = True
        '
        'TextFileMainDonation
        '
        Me.TextFileMainDonation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextFileMainDonation.Location = New System.Drawing.Point(7, 372)
        Me.TextFileMainDonation.Name = "TextFileMainDonation"
        Me.TextFileMainDonation.Size = New System.Drawing.Size(513, 20)
        Me.TextFileMainDonation.TabIndex = 4
        '
        'TextAmountMaximumDonation
        '
        Me.TextAmountMaximumDonation.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextAmountMaximumDonation.Location = New System.Drawing.Point(164, 402)
        Me.TextAmountMaximumDonation.Name = "TextAmountMaximumDonation"
        Me.TextAmountMaximumDonation.Size = New System.Drawing.Size(91, 20)
        Me.TextAmountMaximumDonation.TabIndex = 8
        '
        'ButtonBrowseDonation
        '
        Me.ButtonBrowseDonation.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonBrowseDonation.Location = New System.Drawing.Point(520, 371)
        Me.ButtonBrowseDonation.Name = "ButtonBrowseDonation"
        Me.ButtonBrowseDonation.Size = New System.Drawing.Size(76, 22)
        Me.ButtonBrowseDonation.TabIndex = 5
        Me.ButtonBrowseDonation.Text = "Browse"
        Me.ButtonBrowseDonation.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(7, 353)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(362, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Load a donations CSV extract file to set the columns and fill example values"
        '
        'Label24
        '
        Me.Label24.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(7, 404)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(152, 13)
        Me.Label24.TabIndex = 7
        Me.Label24.Text = "Reject if donation line exceeds"
        '
        'GridGift
        '
        Me.GridGift.AllowUserToAddRows = False
        Me.GridGift.AllowUserToDeleteRows = False
        Me.GridGift.AllowUserToResizeRows = False
        Me.GridGift.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridGift.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridGift.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGTBColNumberDonation, Me.DGTBColTypeDonation, Me.DGTBColExampleRowDonation})
        Me.GridGift.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.GridGift.Location = New System.Drawing.Point(0, 27)
        Me.GridGift.MultiSelect = False
        Me.GridGift.Name = "GridGift"
        Me.GridGift.Size = New System.Drawing.Size(811, 323)
        Me.GridGift.TabIndex = 2
        Me.GridGift.VirtualMode = True
        '
        'DGTBColNumberDonation
        '
        Me.DGTBColNumberDonation.HeaderText = "Column"
        Me.DGTBColNumberDonation.Name = "DGTBColNumberDonation"
        Me.DGTBColNumberDonation.ReadOnly = True
        Me.DGTBColNumberDonation.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGTBColTypeDonation
        '
        Me.DGTBColTypeDonation.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.DGTBColTypeDonation.HeaderText = "Type"
        Me.DGTBColTypeDonation.Items.AddRange(New Object() {"Ignore", "Title", "Forename", "Surname", "HouseNum", "Address", "PostCode", "GiftDate", "Amount", "IsSponsored"})
        Me.DGTBColTypeDonation.MaxDropDownItems = 10
        Me.DGTBColTypeDonation.Name = "DGTBColTypeDonation"
        Me.DGTBColTypeDonation.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGTBColTypeDonation.Width = 150
        '
        'DGTBColExampleRowDonation
        '
        Me.DGTBColExampleRowDonation.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DGTBColExampleRowDonation.HeaderText = "Example Values"
        Me.DGTBColExampleRowDonation.Name = "DGTBColExampleRowDonation"
        Me.DGTBColExampleRowDonation.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TabPageLogin
        '
        Me.TabPageLogin.Controls.Add(Me.ComboSchemaVersion)
        Me.TabPageLogin.Controls.Add(Me.Label42)
        Me.TabPageLogin.Controls.Add(Me.Label7)
        Me.TabPageLogin.Controls.Add(Me.LabelStatus)
        Me.TabPageLogin.Controls.Add(Me.ButtonCheckLicence)
        Me.TabPageLogin.Controls.Add(Me.TextLicence)
        Me.TabPageLogin.Controls.Add(Me.TextGatewayPassword)
        Me.TabPageLogin.Controls.Add(Me.TextGatewayUserID)
        Me.TabPageLogin.Controls.Add(Me.Label16)
        Me.TabPageLogin.Controls.Add(Me.LabelDestination)
        Me.TabPageLogin.Controls.Add(Me.ComboDestination)
        Me.TabPageLogin.Controls.Add(Me.Label15)
        Me.TabPageLogin.Controls.Add(Me.CheckBCompress)
        Me.TabPageLogin.Controls.Add(Me.Label14)
        Me.TabPageLogin.Controls.Add(Me.NumUpDnMaxPoll)
        Me.TabPageLogin.Controls.Add(Me.Label13)
        Me.TabPageLogin.Controls.Add(Me.Label12)
        Me.TabPageLogin.Controls.Add(Me.Label11)
        Me.TabPageLogin.Location = New System.Drawing.Point(4, 22)
        Me.TabPageLogin.Name = "TabPageLogin"
        Me.TabPageLogin.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageLogin.Size = New System.Drawing.Size(817, 467)
        Me.TabPageLogin.TabIndex = 1
        Me.TabPageLogin.Text = "Online Login"
        Me.TabPageLogin.UseVisualStyleBackColor = True
        '
        'ComboSchemaVersion
        '
        Me.ComboSchemaVersion.FormattingEnabled = True
        Me.ComboSchemaVersion.Items.AddRange(New Object() {"Automatic selection", "Version 1 (up to 5/4/2015)", "Version 2 (6/4/2015 onwards)"})
        Me.ComboSchemaVersion.Location = New System.Drawing.Point(189, 53)
        Me.ComboSchemaVersion.Name = "ComboSchemaVersion"
        Me.ComboSchemaVersion.Size = New System.Drawing.Size(349, 21)
        Me.ComboSchemaVersion.TabIndex = 4
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(9, 56)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(113, 13)
        Me.Label42.TabIndex = 3
        Me.Label42.Text = "XML Message Version"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(12, 199)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(461, 30)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Compressing the submission file means it takes less time to submit large files." & _
            vbCrLf & "This is useful when the connection is slow, but the file is not human-readable."
        '
        'LabelStatus
        '
        Me.LabelStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelStatus.AutoSize = True
        Me.LabelStatus.Location = New System.Drawing.Point(10, 395)
        Me.LabelStatus.Name = "LabelStatus"
        Me.LabelStatus.Size = New System.Drawing.Size(65, 13)
        Me.LabelStatus.TabIndex = 16
        Me.LabelStatus.Text = "Code Status"
        '
        'ButtonCheckLicence
        '
        Me.ButtonCheckLicence.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCheckLicence.Location = New System.Drawing.Point(412, 360)
        Me.ButtonCheckLicence.Name = "ButtonCheckLicence"
        Me.ButtonCheckLicence.Size = New System.Drawing.Size(133, 22)
        Me.ButtonCheckLicence.TabIndex = 17
        Me.ButtonCheckLicence.Text = "Check Licence Code"
        Me.ButtonCheckLicence.UseVisualStyleBackColor = True
        '
        'TextLicence
        '
        Me.TextLicence.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextLicence.Location = New System.Drawing.Point(9, 273)
        Me.TextLicence.Multiline = True
        Me.TextLicence.Name = "TextLicence"
        Me.TextLicence.Size = New System.Drawing.Size(534, 84)
        Me.TextLicence.TabIndex = 15
        '
        'TextGatewayPassword
        '
        Me.TextGatewayPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextGatewayPassword.Location = New System.Drawing.Point(189, 112)
        Me.TextGatewayPassword.Name = "TextGatewayPassword"
        Me.TextGatewayPassword.Size = New System.Drawing.Size(349, 20)
        Me.TextGatewayPassword.TabIndex = 8
        '
        'TextGatewayUserID
        '
        Me.TextGatewayUserID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextGatewayUserID.Location = New System.Drawing.Point(190, 83)
        Me.TextGatewayUserID.Name = "TextGatewayUserID"
        Me.TextGatewayUserID.Size = New System.Drawing.Size(349, 20)
        Me.TextGatewayUserID.TabIndex = 6
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(9, 257)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(213, 13)
        Me.Label16.TabIndex = 14
        Me.Label16.Text = "Licence Code (required for live submissions)"
        '
        'LabelDestination
        '
        Me.LabelDestination.AutoSize = True
        Me.LabelDestination.Location = New System.Drawing.Point(187, 37)
        Me.LabelDestination.Name = "LabelDestination"
        Me.LabelDestination.Size = New System.Drawing.Size(85, 13)
        Me.LabelDestination.TabIndex = 2
        Me.LabelDestination.Text = "Destination URL"
        '
        'ComboDestination
        '
        Me.ComboDestination.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboDestination.AutoCompleteCustomSource.AddRange(New String() {"Remote Test", "Local Test", "Live"})
        Me.ComboDestination.FormattingEnabled = True
        Me.ComboDestination.Items.AddRange(New Object() {"Remote test service", "Local test service", "Live service"})
        Me.ComboDestination.Location = New System.Drawing.Point(190, 13)
        Me.ComboDestination.Name = "ComboDestination"
        Me.ComboDestination.Size = New System.Drawing.Size(349, 21)
        Me.ComboDestination.TabIndex = 1
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(9, 16)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(116, 13)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Submission Destination"
        '
        'CheckBCompress
        '
        Me.CheckBCompress.AutoSize = True
        Me.CheckBCompress.Location = New System.Drawing.Point(12, 177)
        Me.CheckBCompress.Name = "CheckBCompress"
        Me.CheckBCompress.Size = New System.Drawing.Size(128, 17)
        Me.CheckBCompress.TabIndex = 12
        Me.CheckBCompress.Text = "Compress Submission"
        Me.CheckBCompress.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(252, 142)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(146, 26)
        Me.Label14.TabIndex = 11
        Me.Label14.Text = "Stop checking for a response" & vbCrLf & " after this many tries"
        '
        'NumUpDnMaxPoll
        '
        Me.NumUpDnMaxPoll.Location = New System.Drawing.Point(189, 140)
        Me.NumUpDnMaxPoll.Minimum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.NumUpDnMaxPoll.Name = "NumUpDnMaxPoll"
        Me.NumUpDnMaxPoll.Size = New System.Drawing.Size(54, 20)
        Me.NumUpDnMaxPoll.TabIndex = 10
        Me.NumUpDnMaxPoll.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(9, 142)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(115, 13)
        Me.Label13.TabIndex = 9
        Me.Label13.Text = "Maximum Poll Attempts"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(9, 115)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(174, 13)
        Me.Label12.TabIndex = 7
        Me.Label12.Text = "Charities Online Gateway Password"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(9, 86)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(164, 13)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "Charities Online Gateway User ID"
        '
        'TabPageCharity
        '
        Me.TabPageCharity.Controls.Add(Me.Label4)
        Me.TabPageCharity.Controls.Add(Me.Label3)
        Me.TabPageCharity.Controls.Add(Me.TextPostcode)
        Me.TabPageCharity.Controls.Add(Me.TextTelephone)
        Me.TabPageCharity.Controls.Add(Me.TextAuthOffSurname)
        Me.TabPageCharity.Controls.Add(Me.TextForenameOrTrustee)
        Me.TabPageCharity.Controls.Add(Me.TextAuthOffTitle)
        Me.TabPageCharity.Controls.Add(Me.TextRegulatorNumber)
        Me.TabPageCharity.Controls.Add(Me.TextRegulatorOther)
        Me.TabPageCharity.Controls.Add(Me.TextRefCharity)
        Me.TabPageCharity.Controls.Add(Me.TextNameCharity)
        Me.TabPageCharity.Controls.Add(Me.Label10)
        Me.TabPageCharity.Controls.Add(Me.Label9)
        Me.TabPageCharity.Controls.Add(Me.LabelAuthOfficialSurname)
        Me.TabPageCharity.Controls.Add(Me.LabelForenameOrTrustee)
        Me.TabPageCharity.Controls.Add(Me.LabelAuthOfficialTitle)
        Me.TabPageCharity.Controls.Add(Me.RadioBTrustee)
        Me.TabPageCharity.Controls.Add(Me.RadioBAuthOfficial)
        Me.TabPageCharity.Controls.Add(Me.Label5)
        Me.TabPageCharity.Controls.Add(Me.LabelRegulatorName)
        Me.TabPageCharity.Controls.Add(Me.ComboRegulator)
        Me.TabPageCharity.Controls.Add(Me.LabelRegulator)
        Me.TabPageCharity.Controls.Add(Me.Label2)
        Me.TabPageCharity.Controls.Add(Me.Label1)
        Me.TabPageCharity.Location = New System.Drawing.Point(4, 22)
        Me.TabPageCharity.Name = "TabPageCharity"
        Me.TabPageCharity.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageCharity.Size = New System.Drawing.Size(817, 467)
        Me.TabPageCharity.TabIndex = 0
        Me.TabPageCharity.Text = "Charity"
        Me.TabPageCharity.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(6, 195)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Claimant"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(6, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(199, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Details to identify the Charity"
        '
        'TextPostcode
        '
        Me.TextPostcode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextPostcode.Location = New System.Drawing.Point(104, 329)
        Me.TextPostcode.Name = "TextPostcode"
        Me.TextPostcode.Size = New System.Drawing.Size(121, 20)
        Me.TextPostcode.TabIndex = 23
        '
        'TextTelephone
        '
        Me.TextTelephone.Location = New System.Drawing.Point(104, 299)
        Me.TextTelephone.Name = "TextTelephone"
        Me.TextTelephone.Size = New System.Drawing.Size(121, 20)
        Me.TextTelephone.TabIndex = 21
        '
        'TextAuthOffSurname
        '
        Me.TextAuthOffSurname.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextAuthOffSurname.Location = New System.Drawing.Point(104, 271)
        Me.TextAuthOffSurname.Name = "TextAuthOffSurname"
        Me.TextAuthOffSurname.Size = New System.Drawing.Size(705, 20)
        Me.TextAuthOffSurname.TabIndex = 19
        '
        'TextForenameOrTrustee
        '
        Me.TextForenameOrTrustee.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextForenameOrTrustee.Location = New System.Drawing.Point(104, 243)
        Me.TextForenameOrTrustee.Name = "TextForenameOrTrustee"
        Me.TextForenameOrTrustee.Size = New System.Drawing.Size(705, 20)
        Me.TextForenameOrTrustee.TabIndex = 17
        '
        'TextAuthOffTitle
        '
        Me.TextAuthOffTitle.Location = New System.Drawing.Point(105, 216)
        Me.TextAuthOffTitle.Name = "TextAuthOffTitle"
        Me.TextAuthOffTitle.Size = New System.Drawing.Size(80, 20)
        Me.TextAuthOffTitle.TabIndex = 15
        '
        'TextRegulatorNumber
        '
        Me.TextRegulatorNumber.Location = New System.Drawing.Point(105, 156)
        Me.TextRegulatorNumber.Name = "TextRegulatorNumber"
        Me.TextRegulatorNumber.Size = New System.Drawing.Size(120, 20)
        Me.TextRegulatorNumber.TabIndex = 10
        '
        'TextRegulatorOther
        '
        Me.TextRegulatorOther.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextRegulatorOther.Location = New System.Drawing.Point(105, 127)
        Me.TextRegulatorOther.Name = "TextRegulatorOther"
        Me.TextRegulatorOther.Size = New System.Drawing.Size(704, 20)
        Me.TextRegulatorOther.TabIndex = 8
        '
        'TextRefCharity
        '
        Me.TextRefCharity.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextRefCharity.Location = New System.Drawing.Point(105, 73)
        Me.TextRefCharity.Name = "TextRefCharity"
        Me.TextRefCharity.Size = New System.Drawing.Size(120, 20)
        Me.TextRefCharity.TabIndex = 4
        '
        'TextNameCharity
        '
        Me.TextNameCharity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextNameCharity.Location = New System.Drawing.Point(105, 45)
        Me.TextNameCharity.Name = "TextNameCharity"
        Me.TextNameCharity.Size = New System.Drawing.Size(704, 20)
        Me.TextNameCharity.TabIndex = 2
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 331)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(52, 13)
        Me.Label10.TabIndex = 22
        Me.Label10.Text = "Postcode"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 301)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(58, 13)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "Telephone"
        '
        'LabelAuthOfficialSurname
        '
        Me.LabelAuthOfficialSurname.AutoSize = True
        Me.LabelAuthOfficialSurname.Location = New System.Drawing.Point(6, 273)
        Me.LabelAuthOfficialSurname.Name = "LabelAuthOfficialSurname"
        Me.LabelAuthOfficialSurname.Size = New System.Drawing.Size(49, 13)
        Me.LabelAuthOfficialSurname.TabIndex = 18
        Me.LabelAuthOfficialSurname.Text = "Surname"
        '
        'LabelForenameOrTrustee
        '
        Me.LabelForenameOrTrustee.AutoSize = True
        Me.LabelForenameOrTrustee.Location = New System.Drawing.Point(6, 246)
        Me.LabelForenameOrTrustee.Name = "LabelForenameOrTrustee"
        Me.LabelForenameOrTrustee.Size = New System.Drawing.Size(54, 13)
        Me.LabelForenameOrTrustee.TabIndex = 16
        Me.LabelForenameOrTrustee.Text = "Forename"
        '
        'LabelAuthOfficialTitle
        '
        Me.LabelAuthOfficialTitle.AutoSize = True
        Me.LabelAuthOfficialTitle.Location = New System.Drawing.Point(6, 219)
        Me.LabelAuthOfficialTitle.Name = "LabelAuthOfficialTitle"
        Me.LabelAuthOfficialTitle.Size = New System.Drawing.Size(27, 13)
        Me.LabelAuthOfficialTitle.TabIndex = 14
        Me.LabelAuthOfficialTitle.Text = "Title"
        '
        'RadioBTrustee
        '
        Me.RadioBTrustee.AutoSize = True
        Me.RadioBTrustee.Location = New System.Drawing.Point(250, 193)
        Me.RadioBTrustee.Name = "RadioBTrustee"
        Me.RadioBTrustee.Size = New System.Drawing.Size(61, 17)
        Me.RadioBTrustee.TabIndex = 13
        Me.RadioBTrustee.TabStop = True
        Me.RadioBTrustee.Text = "Trustee"
        Me.RadioBTrustee.UseVisualStyleBackColor = True
        '
        'RadioBAuthOfficial
        '
        Me.RadioBAuthOfficial.AutoSize = True
        Me.RadioBAuthOfficial.Location = New System.Drawing.Point(105, 193)
        Me.RadioBAuthOfficial.Name = "RadioBAuthOfficial"
        Me.RadioBAuthOfficial.Size = New System.Drawing.Size(110, 17)
        Me.RadioBAuthOfficial.TabIndex = 12
        Me.RadioBAuthOfficial.TabStop = True
        Me.RadioBAuthOfficial.Text = "Authorised Official"
        Me.RadioBAuthOfficial.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 158)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(93, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Regulator Number"
        '
        'LabelRegulatorName
        '
        Me.LabelRegulatorName.AutoSize = True
        Me.LabelRegulatorName.Location = New System.Drawing.Point(6, 129)
        Me.LabelRegulatorName.Name = "LabelRegulatorName"
        Me.LabelRegulatorName.Size = New System.Drawing.Size(84, 13)
        Me.LabelRegulatorName.TabIndex = 7
        Me.LabelRegulatorName.Text = "Regulator Name"
        '
        'ComboRegulator
        '
        Me.ComboRegulator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboRegulator.FormattingEnabled = True
        Me.ComboRegulator.Items.AddRange(New Object() {"Charity Commission for England and Wales", "Charity Commission for Northern Ireland", "Office of the Scottish Charity Regulator", "Other Regulator", "No Regulator"})
        Me.ComboRegulator.Location = New System.Drawing.Point(105, 100)
        Me.ComboRegulator.Name = "ComboRegulator"
        Me.ComboRegulator.Size = New System.Drawing.Size(704, 21)
        Me.ComboRegulator.TabIndex = 6
        '
        'LabelRegulator
        '
        Me.LabelRegulator.AutoSize = True
        Me.LabelRegulator.Location = New System.Drawing.Point(6, 102)
        Me.LabelRegulator.Name = "LabelRegulator"
        Me.LabelRegulator.Size = New System.Drawing.Size(53, 13)
        Me.LabelRegulator.TabIndex = 5
        Me.LabelRegulator.Text = "Regulator"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 76)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Charity Reference"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 47)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Charity Name"
        '
        'TabControlConfig
        '
        Me.TabControlConfig.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControlConfig.Controls.Add(Me.TabPageLogin)
        Me.TabControlConfig.Controls.Add(Me.TabPageDonationFileFormat)
        Me.TabControlConfig.Controls.Add(Me.TabPageOtherIncomeFormat)
        Me.TabControlConfig.Controls.Add(Me.TabPageSmallDonationsFormat)
        Me.TabControlConfig.Controls.Add(Me.TabPageConnectedCharities)
        Me.TabControlConfig.Controls.Add(Me.TabPageOverclaimsFormat)
        Me.TabControlConfig.Controls.Add(Me.TabPageOutputFolders)
        Me.TabControlConfig.Controls.Add(Me.TabPageProxy)
        Me.TabControlConfig.Controls.Add(Me.TabPageCharity)
        Me.TabControlConfig.Location = New System.Drawing.Point(5, 5)
        Me.TabControlConfig.Multiline = True
        Me.TabControlConfig.Name = "TabControlConfig"
        Me.TabControlConfig.SelectedIndex = 0
        Me.TabControlConfig.Size = New System.Drawing.Size(825, 493)
        Me.TabControlConfig.TabIndex = 0
        '
        'TabPageProxy
        '
        Me.TabPageProxy.Controls.Add(Me.GroupBProxy)
        Me.TabPageProxy.Controls.Add(Me.CheckBProxy)
        Me.TabPageProxy.Controls.Add(Me.Label19)
        Me.TabPageProxy.Location = New System.Drawing.Point(4, 22)
        Me.TabPageProxy.Name = "TabPageProxy"
        Me.TabPageProxy.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageProxy.Size = New System.Drawing.Size(817, 467)
        Me.TabPageProxy.TabIndex = 8
        Me.TabPageProxy.Text = "Proxy Server"
        Me.TabPageProxy.UseVisualStyleBackColor = True
        '
        'GroupBProxy
        '
        Me.GroupBProxy.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBProxy.Controls.Add(Me.Label28)
        Me.GroupBProxy.Controls.Add(Me.Label27)
        Me.GroupBProxy.Controls.Add(Me.Label26)
        Me.GroupBProxy.Controls.Add(Me.Label25)
        Me.GroupBProxy.Controls.Add(Me.TextProxyPassword)
        Me.GroupBProxy.Controls.Add(Me.Label23)
        Me.GroupBProxy.Controls.Add(Me.TextProxyDomain)
        Me.GroupBProxy.Controls.Add(Me.Label22)
        Me.GroupBProxy.Controls.Add(Me.TextProxyUser)
        Me.GroupBProxy.Controls.Add(Me.Label21)
        Me.GroupBProxy.Controls.Add(Me.TextProxyAddress)
        Me.GroupBProxy.Controls.Add(Me.Label20)
        Me.GroupBProxy.Location = New System.Drawing.Point(4, 74)
        Me.GroupBProxy.Name = "GroupBProxy"
        Me.GroupBProxy.Size = New System.Drawing.Size(610, 192)
        Me.GroupBProxy.TabIndex = 2
        Me.GroupBProxy.TabStop = False
        Me.GroupBProxy.Text = "Proxy details"
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(282, 106)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(181, 70)
        Me.Label28.TabIndex = 11
        Me.Label28.Text = "If proxy server login credentials are not specified, the normal windows login will" & _
            " be used."
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(133, 75)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(91, 13)
        Me.Label27.TabIndex = 4
        Me.Label27.Text = "192.168.1.1:8080"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(136, 53)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(105, 13)
        Me.Label26.TabIndex = 3
        Me.Label26.Text = "MyProxyServer:8080"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(11, 53)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(54, 13)
        Me.Label25.TabIndex = 2
        Me.Label25.Text = "examples:"
        '
        'TextProxyPassword
        '
        Me.TextProxyPassword.Location = New System.Drawing.Point(136, 156)
        Me.TextProxyPassword.Name = "TextProxyPassword"
        Me.TextProxyPassword.Size = New System.Drawing.Size(141, 20)
        Me.TextProxyPassword.TabIndex = 10
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(11, 159)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(53, 13)
        Me.Label23.TabIndex = 9
        Me.Label23.Text = "Password"
        '
        'TextProxyDomain
        '
        Me.TextProxyDomain.Location = New System.Drawing.Point(136, 104)
        Me.TextProxyDomain.Name = "TextProxyDomain"
        Me.TextProxyDomain.Size = New System.Drawing.Size(141, 20)
        Me.TextProxyDomain.TabIndex = 6
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(11, 107)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(43, 13)
        Me.Label22.TabIndex = 5
        Me.Label22.Text = "Domain"
        '
        'TextProxyUser
        '
        Me.TextProxyUser.Location = New System.Drawing.Point(136, 130)
        Me.TextProxyUser.Name = "TextProxyUser"
        Me.TextProxyUser.Size = New System.Drawing.Size(141, 20)
        Me.TextProxyUser.TabIndex = 8
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(11, 133)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(55, 13)
        Me.Label21.TabIndex = 7
        Me.Label21.Text = "Username"
        '
        'TextProxyAddress
        '
        Me.TextProxyAddress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextProxyAddress.Location = New System.Drawing.Point(136, 30)
        Me.TextProxyAddress.Name = "TextProxyAddress"
        Me.TextProxyAddress.Size = New System.Drawing.Size(468, 20)
        Me.TextProxyAddress.TabIndex = 1
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(11, 32)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(120, 13)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "Server address and port"
        '
        'CheckBProxy
        '
        Me.CheckBProxy.AutoSize = True
        Me.CheckBProxy.Location = New System.Drawing.Point(9, 51)
        Me.CheckBProxy.Name = "CheckBProxy"
        Me.CheckBProxy.Size = New System.Drawing.Size(105, 17)
        Me.CheckBProxy.TabIndex = 1
        Me.CheckBProxy.Text = "Use proxy server"
        Me.CheckBProxy.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label19.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(6, 14)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(605, 34)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "Ignore this page unless you are connecting to the Internet via a proxy server."
        '
        'FGPConfig
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(835, 530)
        Me.Controls.Add(Me.TabControlConfig)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 420)
        Me.Name = "FGPConfig"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "GPConfig"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TabPageOutputFolders.ResumeLayout(False)
        Me.TabPageOutputFolders.PerformLayout()
        Me.TabPageOverclaimsFormat.ResumeLayout(False)
        Me.TabPageOverclaimsFormat.PerformLayout()
        CType(Me.GridOverclaimAdjust, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageConnectedCharities.ResumeLayout(False)
        Me.TabPageConnectedCharities.PerformLayout()
        CType(Me.GridConnectedCharities, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageSmallDonationsFormat.ResumeLayout(False)
        Me.TabPageSmallDonationsFormat.PerformLayout()
        CType(Me.GridSmallDonations, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageOtherIncomeFormat.ResumeLayout(False)
        Me.TabPageOtherIncomeFormat.PerformLayout()
        CType(Me.GridOtherIncome, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageDonationFileFormat.ResumeLayout(False)
        Me.TabPageDonationFileFormat.PerformLayout()
        CType(Me.GridGift, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageLogin.ResumeLayout(False)
        Me.TabPageLogin.PerformLayout()
        CType(Me.NumUpDnMaxPoll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageCharity.ResumeLayout(False)
        Me.TabPageCharity.PerformLayout()
        Me.TabControlConfig.ResumeLayout(False)
        Me.TabPageProxy.ResumeLayout(False)
        Me.TabPageProxy.PerformLayout()
        Me.GroupBProxy.ResumeLayout(False)
        Me.GroupBProxy.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
