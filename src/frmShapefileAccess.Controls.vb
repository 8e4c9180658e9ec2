' Declares the buttons, text boxes, combo box, labels and file dialogs of a Windows Forms form as
' Public WithEvents fields, so methods of the class can handle their events with Handles clauses
' and other code can reach them directly. Option Strict Off allows late binding and implicit
' narrowing conversions in this file.
Option Strict Off
Option Explicit On
Partial Friend Class frmShapefileAccess
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	''' <summary>
	''' A WithEvents field creates no control by itself; it stays Nothing until an instance is
	''' assigned, and assigning a new object moves any Handles subscriptions to it.
	''' </summary>
	Public WithEvents cmdUpdate As System.Windows.Forms.Button
	Public WithEvents txtWorkSpaceString As System.Windows.Forms.TextBox
	Public WithEvents txtHasIndex As System.Windows.Forms.TextBox
	Public WithEvents txtScale As System.Windows.Forms.TextBox
	Public WithEvents txtPrecision As System.Windows.Forms.TextBox
	Public WithEvents cmdSelectSourceFile As System.Windows.Forms.Button
	Public WithEvents cmdCloseForm As System.Windows.Forms.Button
	Public WithEvents cboEsriType As System.Windows.Forms.ComboBox
	Public WithEvents txtEsriType As System.Windows.Forms.TextBox
	Public WithEvents txtAliasName As System.Windows.Forms.TextBox
	Public WithEvents txtFieldLength As System.Windows.Forms.TextBox
	Public WithEvents txtFieldName As System.Windows.Forms.TextBox
	''' <summary>
	''' OpenFileDialog and SaveFileDialog are components, not controls, so they cannot sit in the
	''' form's Controls collection.
	''' </summary>
	Public WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
	Public WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
	Public WithEvents txtShapefileName As System.Windows.Forms.TextBox
	Public WithEvents lblSpatialIndex As System.Windows.Forms.Label
	Public WithEvents lblIsnullable As System.Windows.Forms.Label
	Public WithEvents lblEditable As System.Windows.Forms.Label
	Public WithEvents lblStatus As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
#End Region 
End Class
