Option Strict Off
Option Explicit On
Partial Friend Class FrmTxnListSearch
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' WithEvents lets Handles clauses bind to these controls; assigning another control to one of
	''' these fields moves those handlers from the old control to the new one.
	''' </summary>
	Public WithEvents rbt_ListSingleDate As System.Windows.Forms.RadioButton
	''' <summary>
	''' Radio buttons that share a parent container uncheck each other automatically, so whether
	''' this one excludes rbt_TxnSingleDate, rbt_ListSingleDate or rbt_ListRange depends only on the
	''' container each is placed in.
	''' </summary>
	Public WithEvents rbt_TxnRange As System.Windows.Forms.RadioButton
	Public WithEvents rbt_TxnSingleDate As System.Windows.Forms.RadioButton
	''' <summary>
	''' The cbx_ prefix is used for both CheckBox and ComboBox fields, so check the declared type
	''' before reading Checked or SelectedItem from one of them.
	''' </summary>
	Public WithEvents cbx_TxnEntityName As System.Windows.Forms.CheckBox
	Public WithEvents cbx_TxnRefDate As System.Windows.Forms.CheckBox
	Public WithEvents cbx_ListEntityName As System.Windows.Forms.CheckBox
	Public WithEvents cbx_TxnRefNum As System.Windows.Forms.CheckBox
	Public WithEvents cbx_TxnItemName As System.Windows.Forms.CheckBox
	Public WithEvents gbx_ListSearch As System.Windows.Forms.GroupBox
	Public WithEvents tbx_SelectedItemDetail As System.Windows.Forms.TextBox
	Public WithEvents btn_ShowReport As System.Windows.Forms.Button
	Public WithEvents btn_PrintALL As System.Windows.Forms.Button
	Public WithEvents gbx_QBRecord As System.Windows.Forms.GroupBox
	Public WithEvents gbx_TxnSearch As System.Windows.Forms.GroupBox
	Public WithEvents cbx_QBRecord As System.Windows.Forms.ComboBox
	Public WithEvents cbx_TxnRefOptions As System.Windows.Forms.ComboBox
	Public WithEvents cbx_ListEntityOption As System.Windows.Forms.ComboBox
	Public WithEvents cbx_ListBalanceOption As System.Windows.Forms.ComboBox
	Public WithEvents lbl_QBRecord As System.Windows.Forms.Label
	Public WithEvents lbl_TxnRefDateTo As System.Windows.Forms.Label
	Public WithEvents lbl_TxnRefDateFrom As System.Windows.Forms.Label
	Public WithEvents lbl_ListDateTo As System.Windows.Forms.Label
	Public WithEvents lbl_ListDateFrom As System.Windows.Forms.Label
	Public WithEvents btn_Close As System.Windows.Forms.Button
	Public WithEvents btn_TxnClear As System.Windows.Forms.Button
	Public WithEvents btn_TxnSearch As System.Windows.Forms.Button
	Public WithEvents btn_TxnItemSearch As System.Windows.Forms.Button
	Public WithEvents btn_TxnEntitySearch As System.Windows.Forms.Button
	Public WithEvents btn_ListClear As System.Windows.Forms.Button
	Public WithEvents btn_ListSearch As System.Windows.Forms.Button
	''' <summary>
	''' A blank TextBox returns an empty string from Text rather than Nothing, so a test for an
	''' unused search box needs String.IsNullOrEmpty or a comparison with String.Empty.
	''' </summary>
	Public WithEvents tbx_TxnItemSearch As System.Windows.Forms.TextBox
	Public WithEvents tbx_TxnRefNum As System.Windows.Forms.TextBox
	Public WithEvents tbx_TxnEntityName As System.Windows.Forms.TextBox
	''' <summary>
	''' A DateTimePicker always holds a date value, and nothing in the control itself stops a From
	''' picker from being set later than its matching To picker.
	''' </summary>
	Public WithEvents dte_TxnDateTo As System.Windows.Forms.DateTimePicker
	Public WithEvents dte_TxnDateFrom As System.Windows.Forms.DateTimePicker
	Public WithEvents dte_ListDateTo As System.Windows.Forms.DateTimePicker
	Public WithEvents dte_ListDateFrom As System.Windows.Forms.DateTimePicker
	Public WithEvents rbt_ListRange As System.Windows.Forms.RadioButton

	''' <summary>
	''' Each WithEvents field holds Nothing until it is assigned, and the methods bound to it by
	''' Handles cannot fire while it is Nothing.
	''' </summary>
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
End Class
