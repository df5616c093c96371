' Holds the designer-side declarations of a Windows Forms configuration dialog: its component
' container, its controls, and form-level state made up of a configuration object plus one format
' object and one StreamReader for each of five kinds of input. The constructor builds the
' controls, and Dispose tears down the designer container before the base form.
Imports System.ComponentModel
Imports System.IO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FGPConfig
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label40 As Label
    Friend WithEvents Label32 As Label
    Friend WithEvents ButtonNextOverclaimAdjust As Button
    Friend WithEvents TextFileOverclaimAdjust As TextBox
    Friend WithEvents ButtonBrowseOverclaimAdjust As Button
    Friend WithEvents Label41 As Label
    Friend WithEvents GridOverclaimAdjust As DataGridView
    ''' <summary>
    ''' Each grid column appears in groups of three per input kind: a number text column, a type
    ''' combo column and an example-row text column.
    ''' </summary>
    Friend WithEvents DGTBColNumberDonation As DataGridViewTextBoxColumn
    Friend WithEvents DGTBColTypeDonation As DataGridViewComboBoxColumn
    Friend WithEvents DGTBColExampleRowDonation As DataGridViewTextBoxColumn
    Friend WithEvents DGTBColNumberOverclaim As DataGridViewTextBoxColumn
    Friend WithEvents DGTBColTypeOverclaim As DataGridViewComboBoxColumn
    Friend WithEvents DGTBColExampleRowOverclaim As DataGridViewTextBoxColumn
    Friend WithEvents DGTBColNumberConnectedCharities As DataGridViewTextBoxColumn
    Friend WithEvents DGTBColTypeConnectedCharities As DataGridViewComboBoxColumn
    Friend WithEvents DGTBColExampleRowConnectedCharities As DataGridViewTextBoxColumn
    Friend WithEvents DGTBColNumberSmallDonations As DataGridViewTextBoxColumn
    Friend WithEvents DGTBColTypeSmallDonations As DataGridViewComboBoxColumn
    Friend WithEvents DGTBColExampleRowSmallDonations As DataGridViewTextBoxColumn
    Friend WithEvents DGTBColNumberOtherIncome As DataGridViewTextBoxColumn
    Friend WithEvents DGTBColTypeOtherIncome As DataGridViewComboBoxColumn
    Friend WithEvents DGTBColExampleOtherIncome As DataGridViewTextBoxColumn
    Friend WithEvents CheckBoxFirstRowIsHeaderConnectedCharity As CheckBox
    Friend WithEvents CheckBoxFirstRowIsHeaderSmallDonations As CheckBox
    Friend WithEvents CheckBoxFirstRowIsHeaderOtherIncome As CheckBox
    Friend WithEvents CheckBoxFirstRowIsHeaderDonation As CheckBox
    Friend WithEvents CheckBoxFirstRowIsHeaderOverclaim As CheckBox
    Friend WithEvents Label42 As Label
    Friend WithEvents ComboSchemaVersion As ComboBox

    Const mstrLoadText As String = "Load Values"

    Dim mblnUpdateField As Boolean = False

    ''' <summary>
    ''' These form-level objects start as Nothing, and this part of the class does not assign them.
    ''' </summary>
    Private mobjConfig As GPConfig
    Private mobjFormatMainDonation As GPFormatMainDonation
    Private mobjFormatOverclaim As GPFormatOverclaim
    Private mobjFormatConnectedCharities As GPFormatConnectedCharities
    Private mobjFormatSmallDonations As GPFormatSmallDonations
    Private mobjFormatOtherIncome As GPFormatOtherIncome

    ''' <summary>
    ''' The readers are not added to components, so the Dispose override below does not close them.
    ''' </summary>
    Private msrReaderDonation As StreamReader
    Private msrReaderOverclaim As StreamReader
    Private msrReaderConnectedCharities As StreamReader
    Private msrReaderSmallDonations As StreamReader
    Private msrReaderOtherIncome As StreamReader

    ''' <summary>
    ''' InitializeComponent has to run before the controls are used, because it is what assigns the
    ''' WithEvents control fields.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes MyBase.Dispose run even if disposing the container throws.
        Try
            ' When disposing is False, no managed objects are touched; components is Nothing when
            ' the designer registered none.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
