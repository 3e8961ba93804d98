Option Strict Off
Option Explicit On
Partial Friend Class FrmTxnListSearch
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' WithEvents lets Handles clauses bind to these controls; assigning another control to one of
	''' these fields moves those handlers from the old control to the new one.
	''' </summary>
	Public WithEvents rbt_ListSingleDate As System.Windows.Forms.RadioButton
	Public WithEvents rbt_TxnRange As System.Windows.Forms.RadioButton
	Public WithEvents rbt_TxnSingleDate As System.Windows.Forms.RadioButton
	Public WithEvents cbx_TxnEntityName As System.Windows.Forms.CheckBox
	Public WithEvents cbx_TxnRefDate As System.Windows.Forms.CheckBox
	Public WithEvents cbx_ListEntityName As System.Windows.Forms.CheckBox
	Public WithEvents cbx_TxnRefNum As System.Windows.Forms.CheckBox
	Public WithEvents cbx_TxnItemName As System.Windows.Forms.CheckBox
	Public WithEvents gbx_ListSearch As System.Windows.Forms.GroupBox
	Public WithEvents tbx_SelectedItemDetail As System.Windows.Forms.TextBox
	Public WithEvents btn_ShowReport As System.Windows.Forms.Button
	Public WithEvents btn_PrintALL As System.Windows.Forms.Button
End Class
