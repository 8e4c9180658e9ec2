' Declares the controls of a Windows Forms dialog and the form-level state its handlers share: an
' ArcGIS workspace, a feature class, and a field's name, alias, type, length, precision, scale and
' index flag. The constructor must run InitializeComponent before any control is touched. Dispose
' releases the designer's component container, then the base form. Option Strict Off permits late
' binding and implicit narrowing throughout the class.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Imports ESRI.ArcGIS
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI

Partial Friend Class frmShapefileAccess
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	''' <summary>
	''' WithEvents lets Handles clauses attach to these controls, and assigning a new control to one
	''' of these fields moves those handlers to it.
	''' </summary>
	Public WithEvents txtEsriTypeOld As System.Windows.Forms.TextBox
	Public WithEvents txtScaleOld As System.Windows.Forms.TextBox
	Public WithEvents txtPrecisionOld As System.Windows.Forms.TextBox
	Public WithEvents txtLengthOld As System.Windows.Forms.TextBox
	Public WithEvents txtAliasNameOld As System.Windows.Forms.TextBox
	Public WithEvents txtFieldNameOld As System.Windows.Forms.TextBox
	Public WithEvents cmdInfo As System.Windows.Forms.Button
	Public WithEvents txtWspOutString As System.Windows.Forms.TextBox
	Public WithEvents txtShpOutName As System.Windows.Forms.TextBox
	Public WithEvents cmdExportOnly As System.Windows.Forms.Button
	Public WithEvents cmdCleanShapeFile As System.Windows.Forms.Button
	Public WithEvents Frame5 As System.Windows.Forms.GroupBox
	Public WithEvents lstViewShapeFields As System.Windows.Forms.ListView
	Public WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
	Public WithEvents cmdCreateSpatialIndex As System.Windows.Forms.Button
	Public WithEvents cmdDeleteSpatialIndex As System.Windows.Forms.Button
	Public WithEvents cmdDeleteSingleIndex As System.Windows.Forms.Button
	Public WithEvents cmdDeleteIndexes As System.Windows.Forms.Button
	Public WithEvents cmdAddIndex As System.Windows.Forms.Button
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents cmdCopyStructure As System.Windows.Forms.Button
	Public WithEvents cmdAppendField As System.Windows.Forms.Button
	Public WithEvents cmdDeleteFields As System.Windows.Forms.Button
	Public WithEvents ExecuteChanges As System.Windows.Forms.Button
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents cmdChangeableIndexes As System.Windows.Forms.Button
	Public WithEvents cmdChangeableFields As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents cmdPerimeter As System.Windows.Forms.Button
	Public WithEvents cmdAddUniqueField As System.Windows.Forms.Button
	Public WithEvents cmdCreateAreaField As System.Windows.Forms.Button
	Public WithEvents cmdCopyField As System.Windows.Forms.Button
	Public WithEvents cmdAddLabelCoord As System.Windows.Forms.Button
	Public WithEvents Option2 As System.Windows.Forms.RadioButton
	Public WithEvents Option1 As System.Windows.Forms.RadioButton
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents cmdEinbett As System.Windows.Forms.Button
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents txtIsNullable As System.Windows.Forms.TextBox
	Public WithEvents txtIsEditable As System.Windows.Forms.TextBox
#End Region 
	
	''' <summary>
	''' Starts as Nothing, so code that uses it must run only after a workspace has been assigned.
	''' </summary>
	Dim wsp As IWorkspace = Nothing
	
	Dim FeatClass As IFeatureClass = Nothing
	
	''' <summary>
	''' Stays Nothing until it is assigned or ReDim'd, so reading its bounds before then throws.
	''' </summary>
	Dim arrFields() As String
	''' <summary>
	''' The string fields start as "" rather than Nothing, so comparisons and concatenation work
	''' before any field is chosen.
	''' </summary>
	Dim sFieldNameFrom As String = ""
	Dim sFieldName As String = ""
	Dim sFieldnameTo As String = ""
	''' <summary>
	''' Despite the s prefix this is an Integer, as are sPrecision and sScale; all default to 0, and
	''' sIndex defaults to False.
	''' </summary>
	Dim sFieldLength As Integer
	Dim sAliasName As String = ""
	Dim sType As String = ""
	Dim sPrecision As Integer
	Dim sScale As Integer
	Dim sIndex As Boolean
	
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Disposing is False on the finalizer path, where other managed objects must not be
		' touched.
		If Disposing Then
			' components stays Nothing when the designer created no non-visual components.
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
End Class
