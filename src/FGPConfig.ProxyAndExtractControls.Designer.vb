Partial Class FGPConfig
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextRegulatorOther As System.Windows.Forms.TextBox
    Friend WithEvents TextRefCharity As System.Windows.Forms.TextBox
    Friend WithEvents TextNameCharity As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents LabelAuthOfficialSurname As System.Windows.Forms.Label
    Friend WithEvents LabelForenameOrTrustee As System.Windows.Forms.Label
    Friend WithEvents LabelAuthOfficialTitle As System.Windows.Forms.Label
    Friend WithEvents RadioBTrustee As System.Windows.Forms.RadioButton
    Friend WithEvents RadioBAuthOfficial As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LabelRegulatorName As System.Windows.Forms.Label
    Friend WithEvents ComboRegulator As System.Windows.Forms.ComboBox
    Friend WithEvents LabelRegulator As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabControlConfig As System.Windows.Forms.TabControl
    Friend WithEvents TabPageProxy As System.Windows.Forms.TabPage
    Friend WithEvents GroupBProxy As System.Windows.Forms.GroupBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents TextProxyPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TextProxyDomain As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TextProxyUser As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TextProxyAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents CheckBProxy As System.Windows.Forms.CheckBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents ButtonNextConnectedCharities As System.Windows.Forms.Button
    Friend WithEvents TextFileConnectedCharities As System.Windows.Forms.TextBox
    Friend WithEvents ButtonBrowseConnectedCharities As System.Windows.Forms.Button
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents GridConnectedCharities As System.Windows.Forms.DataGridView
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents ButtonNextSmallDonations As System.Windows.Forms.Button
    Friend WithEvents TextFileSmallDonations As System.Windows.Forms.TextBox
    Friend WithEvents ButtonBrowseSmallDonations As System.Windows.Forms.Button
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents GridSmallDonations As System.Windows.Forms.DataGridView
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents ButtonNextOtherIncome As System.Windows.Forms.Button
    Friend WithEvents TextFileOtherIncome As System.Windows.Forms.TextBox
    Friend WithEvents ButtonBrowseOtherIncome As System.Windows.Forms.Button
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents GridOtherIncome As System.Windows.Forms.DataGridView
    Friend WithEvents TextAmountGASDSLimit As System.Windows.Forms.TextBox

End Class
