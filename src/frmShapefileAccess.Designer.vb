Option Strict Off
Option Explicit On
Partial Friend Class frmShapefileAccess
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmShapefileAccess))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtEsriTypeOld = New System.Windows.Forms.TextBox
        Me.txtScaleOld = New System.Windows.Forms.TextBox
        Me.txtPrecisionOld = New System.Windows.Forms.TextBox
        Me.txtLengthOld = New System.Windows.Forms.TextBox
        Me.txtAliasNameOld = New System.Windows.Forms.TextBox
        Me.txtFieldNameOld = New System.Windows.Forms.TextBox
        Me.cmdInfo = New System.Windows.Forms.Button
        Me.txtWspOutString = New System.Windows.Forms.TextBox
        Me.txtShpOutName = New System.Windows.Forms.TextBox
        Me.Frame5 = New System.Windows.Forms.GroupBox
        Me.cmdExportOnly = New System.Windows.Forms.Button
        Me.cmdCleanShapeFile = New System.Windows.Forms.Button
        Me.lstViewShapeFields = New System.Windows.Forms.ListView
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.cmdCreateSpatialIndex = New System.Windows.Forms.Button
        Me.cmdDeleteSpatialIndex = New System.Windows.Forms.Button
        Me.cmdDeleteSingleIndex = New System.Windows.Forms.Button
        Me.cmdDeleteIndexes = New System.Windows.Forms.Button
        Me.cmdAddIndex = New System.Windows.Forms.Button
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.cmdCopyStructure = New System.Windows.Forms.Button
        Me.cmdAppendField = New System.Windows.Forms.Button
        Me.cmdDeleteFields = New System.Windows.Forms.Button
        Me.ExecuteChanges = New System.Windows.Forms.Button
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.cmdChangeableIndexes = New System.Windows.Forms.Button
        Me.cmdChangeableFields = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.cmdPerimeter = New System.Windows.Forms.Button
        Me.cmdAddUniqueField = New System.Windows.Forms.Button
        Me.cmdCreateAreaField = New System.Windows.Forms.Button
        Me.cmdCopyField = New System.Windows.Forms.Button
        Me.cmdAddLabelCoord = New System.Windows.Forms.Button
        Me.Option2 = New System.Windows.Forms.RadioButton
        Me.Option1 = New System.Windows.Forms.RadioButton
        Me.Command1 = New System.Windows.Forms.Button
        Me.cmdEinbett = New System.Windows.Forms.Button
        Me.txtIsNullable = New System.Windows.Forms.TextBox
        Me.txtIsEditable = New System.Windows.Forms.TextBox
        Me.cmdUpdate = New System.Windows.Forms.Button
        Me.txtWorkSpaceString = New System.Windows.Forms.TextBox
        Me.txtHasIndex = New System.Windows.Forms.TextBox
        Me.txtScale = New System.Windows.Forms.TextBox
        Me.txtPrecision = New System.Windows.Forms.TextBox
        Me.cmdSelectSourceFile = New System.Windows.Forms.Button
        Me.cmdCloseForm = New System.Windows.Forms.Button
        Me.cboEsriType = New System.Windows.Forms.ComboBox
        Me.txtEsriType = New System.Windows.Forms.TextBox
        Me.txtAliasName = New System.Windows.Forms.TextBox
        Me.txtFieldLength = New System.Windows.Forms.TextBox
        Me.txtFieldName = New System.Windows.Forms.TextBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.txtShapefileName = New System.Windows.Forms.TextBox
        Me.lblSpatialIndex = New System.Windows.Forms.Label
        Me.lblIsnullable = New System.Windows.Forms.Label
        Me.lblEditable = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Frame5.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtEsriTypeOld
        '
        Me.txtEsriTypeOld.AcceptsReturn = True
        Me.txtEsriTypeOld.BackColor = System.Drawing.SystemColors.Window
        Me.txtEsriTypeOld.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtEsriTypeOld.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEsriTypeOld.Location = New System.Drawing.Point(176, 56)
        Me.txtEsriTypeOld.MaxLength = 0
        Me.txtEsriTypeOld.Name = "txtEsriTypeOld"
        Me.txtEsriTypeOld.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtEsriTypeOld.Size = New System.Drawing.Size(57, 20)
        Me.txtEsriTypeOld.TabIndex = 58
        Me.txtEsriTypeOld.Visible = False
        '
        'txtScaleOld
        '
        Me.txtScaleOld.AcceptsReturn = True
        Me.txtScaleOld.BackColor = System.Drawing.SystemColors.Window
        Me.txtScaleOld.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtScaleOld.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtScaleOld.Location = New System.Drawing.Point(384, 56)
        Me.txtScaleOld.MaxLength = 0
        Me.txtScaleOld.Name = "txtScaleOld"
        Me.txtScaleOld.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtScaleOld.Size = New System.Drawing.Size(65, 20)
        Me.txtScaleOld.TabIndex = 57
        Me.txtScaleOld.Visible = False
        '
        'txtPrecisionOld
        '
        Me.txtPrecisionOld.AcceptsReturn = True
        Me.txtPrecisionOld.BackColor = System.Drawing.SystemColors.Window
        Me.txtPrecisionOld.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPrecisionOld.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPrecisionOld.Location = New System.Drawing.Point(320, 56)
        Me.txtPrecisionOld.MaxLength = 0
        Me.txtPrecisionOld.Name = "txtPrecisionOld"
        Me.txtPrecisionOld.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPrecisionOld.Size = New System.Drawing.Size(57, 20)
        Me.txtPrecisionOld.TabIndex = 56
        Me.txtPrecisionOld.Visible = False
        '
        'txtLengthOld
        '
        Me.txtLengthOld.AcceptsReturn = True
        Me.txtLengthOld.BackColor = System.Drawing.SystemColors.Window
        Me.txtLengthOld.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLengthOld.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLengthOld.Location = New System.Drawing.Point(256, 56)
        Me.txtLengthOld.MaxLength = 0
        Me.txtLengthOld.Name = "txtLengthOld"
        Me.txtLengthOld.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLengthOld.Size = New System.Drawing.Size(57, 20)
        Me.txtLengthOld.TabIndex = 55
        Me.txtLengthOld.Visible = False
        '
        'txtAliasNameOld
        '
        Me.txtAliasNameOld.AcceptsReturn = True
        Me.txtAliasNameOld.BackColor = System.Drawing.SystemColors.Window
        Me.txtAliasNameOld.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAliasNameOld.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAliasNameOld.Location = New System.Drawing.Point(96, 56)
        Me.txtAliasNameOld.MaxLength = 0
        Me.txtAliasNameOld.Name = "txtAliasNameOld"
        Me.txtAliasNameOld.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAliasNameOld.Size = New System.Drawing.Size(65, 20)
        Me.txtAliasNameOld.TabIndex = 54
        Me.txtAliasNameOld.Visible = False
        '
        'txtFieldNameOld
        '
        Me.txtFieldNameOld.AcceptsReturn = True
        Me.txtFieldNameOld.BackColor = System.Drawing.SystemColors.Window
        Me.txtFieldNameOld.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFieldNameOld.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFieldNameOld.Location = New System.Drawing.Point(8, 56)
        Me.txtFieldNameOld.MaxLength = 0
        Me.txtFieldNameOld.Name = "txtFieldNameOld"
        Me.txtFieldNameOld.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFieldNameOld.Size = New System.Drawing.Size(73, 20)
        Me.txtFieldNameOld.TabIndex = 53
        Me.txtFieldNameOld.Visible = False
        '
        'cmdInfo
        '
        Me.cmdInfo.BackColor = System.Drawing.SystemColors.Control
        Me.cmdInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdInfo.Location = New System.Drawing.Point(808, 472)
        Me.cmdInfo.Name = "cmdInfo"
        Me.cmdInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdInfo.Size = New System.Drawing.Size(65, 33)
        Me.cmdInfo.TabIndex = 51
        Me.cmdInfo.Text = "Info"
        Me.cmdInfo.UseVisualStyleBackColor = False
        '
        'txtWspOutString
        '
        Me.txtWspOutString.AcceptsReturn = True
        Me.txtWspOutString.BackColor = System.Drawing.SystemColors.Window
        Me.txtWspOutString.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWspOutString.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWspOutString.Location = New System.Drawing.Point(768, 56)
        Me.txtWspOutString.MaxLength = 0
        Me.txtWspOutString.Name = "txtWspOutString"
        Me.txtWspOutString.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWspOutString.Size = New System.Drawing.Size(65, 20)
        Me.txtWspOutString.TabIndex = 50
        Me.txtWspOutString.Visible = False
        '
        'txtShpOutName
        '
        Me.txtShpOutName.AcceptsReturn = True
        Me.txtShpOutName.BackColor = System.Drawing.SystemColors.Window
        Me.txtShpOutName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtShpOutName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtShpOutName.Location = New System.Drawing.Point(680, 56)
        Me.txtShpOutName.MaxLength = 0
        Me.txtShpOutName.Name = "txtShpOutName"
        Me.txtShpOutName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtShpOutName.Size = New System.Drawing.Size(65, 20)
        Me.txtShpOutName.TabIndex = 49
        Me.txtShpOutName.Visible = False
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.Color.White
        Me.Frame5.Controls.Add(Me.cmdExportOnly)
        Me.Frame5.Controls.Add(Me.cmdCleanShapeFile)
        Me.Frame5.ForeColor = System.Drawing.Color.Blue
        Me.Frame5.Location = New System.Drawing.Point(560, 448)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(145, 137)
        Me.Frame5.TabIndex = 47
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Topologie"
        '
        'cmdExportOnly
        '
        Me.cmdExportOnly.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExportOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExportOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExportOnly.Location = New System.Drawing.Point(8, 24)
        Me.cmdExportOnly.Name = "cmdExportOnly"
        Me.cmdExportOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExportOnly.Size = New System.Drawing.Size(129, 33)
        Me.cmdExportOnly.TabIndex = 61
        Me.cmdExportOnly.Text = "nur Export"
        Me.cmdExportOnly.UseVisualStyleBackColor = False
        '
        'cmdCleanShapeFile
        '
        Me.cmdCleanShapeFile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCleanShapeFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCleanShapeFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCleanShapeFile.Location = New System.Drawing.Point(8, 57)
        Me.cmdCleanShapeFile.Name = "cmdCleanShapeFile"
        Me.cmdCleanShapeFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCleanShapeFile.Size = New System.Drawing.Size(129, 33)
        Me.cmdCleanShapeFile.TabIndex = 48
        Me.cmdCleanShapeFile.Text = "Bereinigung und Export"
        Me.cmdCleanShapeFile.UseVisualStyleBackColor = False
        '
        'lstViewShapeFields
        '
        Me.lstViewShapeFields.Location = New System.Drawing.Point(8, 144)
        Me.lstViewShapeFields.Name = "lstViewShapeFields"
        Me.lstViewShapeFields.Size = New System.Drawing.Size(873, 201)
        Me.lstViewShapeFields.TabIndex = 13
        Me.lstViewShapeFields.UseCompatibleStateImageBehavior = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(328, 360)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(225, 25)
        Me.ProgressBar1.TabIndex = 44
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.Color.White
        Me.Frame4.Controls.Add(Me.cmdCreateSpatialIndex)
        Me.Frame4.Controls.Add(Me.cmdDeleteSpatialIndex)
        Me.Frame4.Controls.Add(Me.cmdDeleteSingleIndex)
        Me.Frame4.Controls.Add(Me.cmdDeleteIndexes)
        Me.Frame4.Controls.Add(Me.cmdAddIndex)
        Me.Frame4.ForeColor = System.Drawing.Color.Blue
        Me.Frame4.Location = New System.Drawing.Point(328, 448)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(225, 137)
        Me.Frame4.TabIndex = 34
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Indizes"
        '
        'cmdCreateSpatialIndex
        '
        Me.cmdCreateSpatialIndex.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCreateSpatialIndex.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCreateSpatialIndex.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCreateSpatialIndex.Location = New System.Drawing.Point(113, 24)
        Me.cmdCreateSpatialIndex.Name = "cmdCreateSpatialIndex"
        Me.cmdCreateSpatialIndex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCreateSpatialIndex.Size = New System.Drawing.Size(105, 33)
        Me.cmdCreateSpatialIndex.TabIndex = 41
        Me.cmdCreateSpatialIndex.Text = "Spatial-Index hinzufügen"
        Me.cmdCreateSpatialIndex.UseVisualStyleBackColor = False
        '
        'cmdDeleteSpatialIndex
        '
        Me.cmdDeleteSpatialIndex.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDeleteSpatialIndex.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDeleteSpatialIndex.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDeleteSpatialIndex.Location = New System.Drawing.Point(113, 57)
        Me.cmdDeleteSpatialIndex.Name = "cmdDeleteSpatialIndex"
        Me.cmdDeleteSpatialIndex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDeleteSpatialIndex.Size = New System.Drawing.Size(105, 33)
        Me.cmdDeleteSpatialIndex.TabIndex = 40
        Me.cmdDeleteSpatialIndex.Text = "Spatial-Index löschen"
        Me.cmdDeleteSpatialIndex.UseVisualStyleBackColor = False
        '
        'cmdDeleteSingleIndex
        '
        Me.cmdDeleteSingleIndex.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDeleteSingleIndex.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDeleteSingleIndex.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDeleteSingleIndex.Location = New System.Drawing.Point(8, 57)
        Me.cmdDeleteSingleIndex.Name = "cmdDeleteSingleIndex"
        Me.cmdDeleteSingleIndex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDeleteSingleIndex.Size = New System.Drawing.Size(105, 33)
        Me.cmdDeleteSingleIndex.TabIndex = 39
        Me.cmdDeleteSingleIndex.Text = "Attribut-Index löschen"
        Me.cmdDeleteSingleIndex.UseVisualStyleBackColor = False
        '
        'cmdDeleteIndexes
        '
        Me.cmdDeleteIndexes.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDeleteIndexes.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDeleteIndexes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDeleteIndexes.Location = New System.Drawing.Point(8, 90)
        Me.cmdDeleteIndexes.Name = "cmdDeleteIndexes"
        Me.cmdDeleteIndexes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDeleteIndexes.Size = New System.Drawing.Size(105, 33)
        Me.cmdDeleteIndexes.TabIndex = 38
        Me.cmdDeleteIndexes.Text = "Alle Attribut-Indizes löschen"
        Me.cmdDeleteIndexes.UseVisualStyleBackColor = False
        '
        'cmdAddIndex
        '
        Me.cmdAddIndex.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddIndex.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddIndex.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddIndex.Location = New System.Drawing.Point(8, 24)
        Me.cmdAddIndex.Name = "cmdAddIndex"
        Me.cmdAddIndex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddIndex.Size = New System.Drawing.Size(105, 33)
        Me.cmdAddIndex.TabIndex = 37
        Me.cmdAddIndex.Text = "Attribut-Index hinzufügen"
        Me.cmdAddIndex.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.Color.White
        Me.Frame3.Controls.Add(Me.cmdCopyStructure)
        Me.Frame3.Controls.Add(Me.cmdAppendField)
        Me.Frame3.Controls.Add(Me.cmdDeleteFields)
        Me.Frame3.Controls.Add(Me.ExecuteChanges)
        Me.Frame3.ForeColor = System.Drawing.Color.Blue
        Me.Frame3.Location = New System.Drawing.Point(200, 352)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(121, 233)
        Me.Frame3.TabIndex = 33
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Feld bearbeiten"
        '
        'cmdCopyStructure
        '
        Me.cmdCopyStructure.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCopyStructure.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCopyStructure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCopyStructure.Location = New System.Drawing.Point(8, 70)
        Me.cmdCopyStructure.Name = "cmdCopyStructure"
        Me.cmdCopyStructure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCopyStructure.Size = New System.Drawing.Size(105, 54)
        Me.cmdCopyStructure.TabIndex = 46
        Me.cmdCopyStructure.Text = "Feld ohne Daten kopieren"
        Me.cmdCopyStructure.UseVisualStyleBackColor = False
        '
        'cmdAppendField
        '
        Me.cmdAppendField.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAppendField.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAppendField.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAppendField.Location = New System.Drawing.Point(8, 124)
        Me.cmdAppendField.Name = "cmdAppendField"
        Me.cmdAppendField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAppendField.Size = New System.Drawing.Size(105, 54)
        Me.cmdAppendField.TabIndex = 45
        Me.cmdAppendField.Text = "Leeres Feld erzeugen"
        Me.cmdAppendField.UseVisualStyleBackColor = False
        '
        'cmdDeleteFields
        '
        Me.cmdDeleteFields.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDeleteFields.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDeleteFields.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDeleteFields.Location = New System.Drawing.Point(8, 178)
        Me.cmdDeleteFields.Name = "cmdDeleteFields"
        Me.cmdDeleteFields.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDeleteFields.Size = New System.Drawing.Size(105, 54)
        Me.cmdDeleteFields.TabIndex = 36
        Me.cmdDeleteFields.Text = "Feld(er) löschen"
        Me.cmdDeleteFields.UseVisualStyleBackColor = False
        '
        'ExecuteChanges
        '
        Me.ExecuteChanges.BackColor = System.Drawing.SystemColors.Control
        Me.ExecuteChanges.Cursor = System.Windows.Forms.Cursors.Default
        Me.ExecuteChanges.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ExecuteChanges.Location = New System.Drawing.Point(8, 16)
        Me.ExecuteChanges.Name = "ExecuteChanges"
        Me.ExecuteChanges.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ExecuteChanges.Size = New System.Drawing.Size(105, 54)
        Me.ExecuteChanges.TabIndex = 35
        Me.ExecuteChanges.Text = "Feld ändern"
        Me.ExecuteChanges.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.Color.White
        Me.Frame2.Controls.Add(Me.cmdChangeableIndexes)
        Me.Frame2.Controls.Add(Me.cmdChangeableFields)
        Me.Frame2.ForeColor = System.Drawing.Color.Blue
        Me.Frame2.Location = New System.Drawing.Point(712, 352)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(169, 97)
        Me.Frame2.TabIndex = 30
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Feldinformation"
        '
        'cmdChangeableIndexes
        '
        Me.cmdChangeableIndexes.BackColor = System.Drawing.SystemColors.Control
        Me.cmdChangeableIndexes.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdChangeableIndexes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdChangeableIndexes.Location = New System.Drawing.Point(8, 57)
        Me.cmdChangeableIndexes.Name = "cmdChangeableIndexes"
        Me.cmdChangeableIndexes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdChangeableIndexes.Size = New System.Drawing.Size(153, 33)
        Me.cmdChangeableIndexes.TabIndex = 32
        Me.cmdChangeableIndexes.Text = "Liste aller änderbaren Indizes"
        Me.cmdChangeableIndexes.UseVisualStyleBackColor = False
        '
        'cmdChangeableFields
        '
        Me.cmdChangeableFields.BackColor = System.Drawing.SystemColors.Control
        Me.cmdChangeableFields.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdChangeableFields.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdChangeableFields.Location = New System.Drawing.Point(8, 24)
        Me.cmdChangeableFields.Name = "cmdChangeableFields"
        Me.cmdChangeableFields.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdChangeableFields.Size = New System.Drawing.Size(153, 33)
        Me.cmdChangeableFields.TabIndex = 31
        Me.cmdChangeableFields.Text = "Liste aller änderbaren Felder"
        Me.cmdChangeableFields.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.Color.White
        Me.Frame1.Controls.Add(Me.cmdPerimeter)
        Me.Frame1.Controls.Add(Me.cmdAddUniqueField)
        Me.Frame1.Controls.Add(Me.cmdCreateAreaField)
        Me.Frame1.Controls.Add(Me.cmdCopyField)
        Me.Frame1.Controls.Add(Me.cmdAddLabelCoord)
        Me.Frame1.Controls.Add(Me.Option2)
        Me.Frame1.Controls.Add(Me.Option1)
        Me.Frame1.Controls.Add(Me.Command1)
        Me.Frame1.Controls.Add(Me.cmdEinbett)
        Me.Frame1.ForeColor = System.Drawing.Color.Blue
        Me.Frame1.Location = New System.Drawing.Point(8, 352)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(185, 285)
        Me.Frame1.TabIndex = 29
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Feldinhalt automatisch erzeugen"
        '
        'cmdPerimeter
        '
        Me.cmdPerimeter.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPerimeter.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPerimeter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPerimeter.Location = New System.Drawing.Point(8, 180)
        Me.cmdPerimeter.Name = "cmdPerimeter"
        Me.cmdPerimeter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPerimeter.Size = New System.Drawing.Size(169, 33)
        Me.cmdPerimeter.TabIndex = 66
        Me.cmdPerimeter.Text = "Umfang"
        Me.cmdPerimeter.UseVisualStyleBackColor = False
        '
        'cmdAddUniqueField
        '
        Me.cmdAddUniqueField.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddUniqueField.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddUniqueField.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddUniqueField.Location = New System.Drawing.Point(8, 213)
        Me.cmdAddUniqueField.Name = "cmdAddUniqueField"
        Me.cmdAddUniqueField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddUniqueField.Size = New System.Drawing.Size(169, 33)
        Me.cmdAddUniqueField.TabIndex = 65
        Me.cmdAddUniqueField.Text = "Eindeutiges Feld"
        Me.cmdAddUniqueField.UseVisualStyleBackColor = False
        '
        'cmdCreateAreaField
        '
        Me.cmdCreateAreaField.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCreateAreaField.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCreateAreaField.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCreateAreaField.Location = New System.Drawing.Point(8, 131)
        Me.cmdCreateAreaField.Name = "cmdCreateAreaField"
        Me.cmdCreateAreaField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCreateAreaField.Size = New System.Drawing.Size(113, 49)
        Me.cmdCreateAreaField.TabIndex = 64
        Me.cmdCreateAreaField.Text = "Fläche "
        Me.cmdCreateAreaField.UseVisualStyleBackColor = False
        '
        'cmdCopyField
        '
        Me.cmdCopyField.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCopyField.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCopyField.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCopyField.Location = New System.Drawing.Point(8, 246)
        Me.cmdCopyField.Name = "cmdCopyField"
        Me.cmdCopyField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCopyField.Size = New System.Drawing.Size(169, 33)
        Me.cmdCopyField.TabIndex = 63
        Me.cmdCopyField.Text = "Feld mit Daten kopieren"
        Me.cmdCopyField.UseVisualStyleBackColor = False
        '
        'cmdAddLabelCoord
        '
        Me.cmdAddLabelCoord.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddLabelCoord.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddLabelCoord.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddLabelCoord.Location = New System.Drawing.Point(8, 49)
        Me.cmdAddLabelCoord.Name = "cmdAddLabelCoord"
        Me.cmdAddLabelCoord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddLabelCoord.Size = New System.Drawing.Size(169, 25)
        Me.cmdAddLabelCoord.TabIndex = 62
        Me.cmdAddLabelCoord.Text = "Zoom-Koordinaten"
        Me.cmdAddLabelCoord.UseVisualStyleBackColor = False
        '
        'Option2
        '
        Me.Option2.BackColor = System.Drawing.Color.White
        Me.Option2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option2.Location = New System.Drawing.Point(136, 152)
        Me.Option2.Name = "Option2"
        Me.Option2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option2.Size = New System.Drawing.Size(41, 22)
        Me.Option2.TabIndex = 60
        Me.Option2.TabStop = True
        Me.Option2.Text = "ha"
        Me.Option2.UseVisualStyleBackColor = False
        '
        'Option1
        '
        Me.Option1.BackColor = System.Drawing.Color.White
        Me.Option1.Checked = True
        Me.Option1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option1.Location = New System.Drawing.Point(136, 136)
        Me.Option1.Name = "Option1"
        Me.Option1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option1.Size = New System.Drawing.Size(41, 22)
        Me.Option1.TabIndex = 59
        Me.Option1.TabStop = True
        Me.Option1.Text = "qm"
        Me.Option1.UseVisualStyleBackColor = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(8, 74)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(169, 57)
        Me.Command1.TabIndex = 43
        Me.Command1.Text = "Koordinaten von Punkten, Polygonschwerpunkten bzw. Linien- Mittelpunkten"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'cmdEinbett
        '
        Me.cmdEinbett.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEinbett.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEinbett.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEinbett.Location = New System.Drawing.Point(8, 16)
        Me.cmdEinbett.Name = "cmdEinbett"
        Me.cmdEinbett.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEinbett.Size = New System.Drawing.Size(169, 32)
        Me.cmdEinbett.TabIndex = 42
        Me.cmdEinbett.Text = "XMIN, YMIN, XMAX und YMAX"
        Me.cmdEinbett.UseVisualStyleBackColor = False
        '
        'txtIsNullable
        '
        Me.txtIsNullable.AcceptsReturn = True
        Me.txtIsNullable.BackColor = System.Drawing.SystemColors.Window
        Me.txtIsNullable.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtIsNullable.Enabled = False
        Me.txtIsNullable.ForeColor = System.Drawing.Color.Blue
        Me.txtIsNullable.Location = New System.Drawing.Point(776, 120)
        Me.txtIsNullable.MaxLength = 0
        Me.txtIsNullable.Name = "txtIsNullable"
        Me.txtIsNullable.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtIsNullable.Size = New System.Drawing.Size(89, 20)
        Me.txtIsNullable.TabIndex = 26
        '
        'txtIsEditable
        '
        Me.txtIsEditable.AcceptsReturn = True
        Me.txtIsEditable.BackColor = System.Drawing.SystemColors.Window
        Me.txtIsEditable.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtIsEditable.Enabled = False
        Me.txtIsEditable.ForeColor = System.Drawing.Color.Blue
        Me.txtIsEditable.Location = New System.Drawing.Point(680, 120)
        Me.txtIsEditable.MaxLength = 0
        Me.txtIsEditable.Name = "txtIsEditable"
        Me.txtIsEditable.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtIsEditable.Size = New System.Drawing.Size(89, 20)
        Me.txtIsEditable.TabIndex = 25
        '
        'cmdUpdate
        '
        Me.cmdUpdate.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUpdate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUpdate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUpdate.Location = New System.Drawing.Point(568, 360)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUpdate.Size = New System.Drawing.Size(121, 25)
        Me.cmdUpdate.TabIndex = 24
        Me.cmdUpdate.Text = "ListView aktualisieren"
        Me.cmdUpdate.UseVisualStyleBackColor = False
        '
        'txtWorkSpaceString
        '
        Me.txtWorkSpaceString.AcceptsReturn = True
        Me.txtWorkSpaceString.BackColor = System.Drawing.SystemColors.Window
        Me.txtWorkSpaceString.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWorkSpaceString.Enabled = False
        Me.txtWorkSpaceString.ForeColor = System.Drawing.Color.Blue
        Me.txtWorkSpaceString.Location = New System.Drawing.Point(192, 24)
        Me.txtWorkSpaceString.MaxLength = 0
        Me.txtWorkSpaceString.Name = "txtWorkSpaceString"
        Me.txtWorkSpaceString.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWorkSpaceString.Size = New System.Drawing.Size(561, 20)
        Me.txtWorkSpaceString.TabIndex = 21
        '
        'txtHasIndex
        '
        Me.txtHasIndex.AcceptsReturn = True
        Me.txtHasIndex.BackColor = System.Drawing.SystemColors.Window
        Me.txtHasIndex.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtHasIndex.Enabled = False
        Me.txtHasIndex.ForeColor = System.Drawing.Color.Blue
        Me.txtHasIndex.Location = New System.Drawing.Point(584, 120)
        Me.txtHasIndex.MaxLength = 0
        Me.txtHasIndex.Name = "txtHasIndex"
        Me.txtHasIndex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtHasIndex.Size = New System.Drawing.Size(89, 20)
        Me.txtHasIndex.TabIndex = 17
        '
        'txtScale
        '
        Me.txtScale.AcceptsReturn = True
        Me.txtScale.BackColor = System.Drawing.SystemColors.Window
        Me.txtScale.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtScale.ForeColor = System.Drawing.Color.Blue
        Me.txtScale.Location = New System.Drawing.Point(488, 120)
        Me.txtScale.MaxLength = 0
        Me.txtScale.Name = "txtScale"
        Me.txtScale.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtScale.Size = New System.Drawing.Size(89, 20)
        Me.txtScale.TabIndex = 16
        '
        'txtPrecision
        '
        Me.txtPrecision.AcceptsReturn = True
        Me.txtPrecision.BackColor = System.Drawing.SystemColors.Window
        Me.txtPrecision.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPrecision.ForeColor = System.Drawing.Color.Blue
        Me.txtPrecision.Location = New System.Drawing.Point(392, 120)
        Me.txtPrecision.MaxLength = 0
        Me.txtPrecision.Name = "txtPrecision"
        Me.txtPrecision.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPrecision.Size = New System.Drawing.Size(89, 20)
        Me.txtPrecision.TabIndex = 15
        '
        'cmdSelectSourceFile
        '
        Me.cmdSelectSourceFile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSelectSourceFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSelectSourceFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSelectSourceFile.Location = New System.Drawing.Point(760, 24)
        Me.cmdSelectSourceFile.Name = "cmdSelectSourceFile"
        Me.cmdSelectSourceFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSelectSourceFile.Size = New System.Drawing.Size(121, 25)
        Me.cmdSelectSourceFile.TabIndex = 14
        Me.cmdSelectSourceFile.Text = "Shapefile wechseln"
        Me.cmdSelectSourceFile.UseVisualStyleBackColor = False
        '
        'cmdCloseForm
        '
        Me.cmdCloseForm.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCloseForm.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCloseForm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCloseForm.Location = New System.Drawing.Point(720, 584)
        Me.cmdCloseForm.Name = "cmdCloseForm"
        Me.cmdCloseForm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCloseForm.Size = New System.Drawing.Size(153, 49)
        Me.cmdCloseForm.TabIndex = 12
        Me.cmdCloseForm.Text = "Beenden"
        Me.cmdCloseForm.UseVisualStyleBackColor = False
        '
        'cboEsriType
        '
        Me.cboEsriType.BackColor = System.Drawing.SystemColors.Window
        Me.cboEsriType.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboEsriType.ForeColor = System.Drawing.Color.Blue
        Me.cboEsriType.Location = New System.Drawing.Point(200, 120)
        Me.cboEsriType.Name = "cboEsriType"
        Me.cboEsriType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboEsriType.Size = New System.Drawing.Size(89, 21)
        Me.cboEsriType.TabIndex = 11
        Me.cboEsriType.Text = "Combo1"
        '
        'txtEsriType
        '
        Me.txtEsriType.AcceptsReturn = True
        Me.txtEsriType.BackColor = System.Drawing.SystemColors.Window
        Me.txtEsriType.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtEsriType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEsriType.Location = New System.Drawing.Point(528, 56)
        Me.txtEsriType.MaxLength = 0
        Me.txtEsriType.Name = "txtEsriType"
        Me.txtEsriType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtEsriType.Size = New System.Drawing.Size(89, 20)
        Me.txtEsriType.TabIndex = 4
        Me.txtEsriType.Visible = False
        '
        'txtAliasName
        '
        Me.txtAliasName.AcceptsReturn = True
        Me.txtAliasName.BackColor = System.Drawing.SystemColors.Window
        Me.txtAliasName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAliasName.ForeColor = System.Drawing.Color.Blue
        Me.txtAliasName.Location = New System.Drawing.Point(104, 120)
        Me.txtAliasName.MaxLength = 0
        Me.txtAliasName.Name = "txtAliasName"
        Me.txtAliasName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAliasName.Size = New System.Drawing.Size(89, 20)
        Me.txtAliasName.TabIndex = 3
        '
        'txtFieldLength
        '
        Me.txtFieldLength.AcceptsReturn = True
        Me.txtFieldLength.BackColor = System.Drawing.SystemColors.Window
        Me.txtFieldLength.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFieldLength.ForeColor = System.Drawing.Color.Blue
        Me.txtFieldLength.Location = New System.Drawing.Point(296, 120)
        Me.txtFieldLength.MaxLength = 0
        Me.txtFieldLength.Name = "txtFieldLength"
        Me.txtFieldLength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFieldLength.Size = New System.Drawing.Size(89, 20)
        Me.txtFieldLength.TabIndex = 2
        '
        'txtFieldName
        '
        Me.txtFieldName.AcceptsReturn = True
        Me.txtFieldName.BackColor = System.Drawing.SystemColors.Window
        Me.txtFieldName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFieldName.ForeColor = System.Drawing.Color.Blue
        Me.txtFieldName.Location = New System.Drawing.Point(8, 120)
        Me.txtFieldName.MaxLength = 0
        Me.txtFieldName.Name = "txtFieldName"
        Me.txtFieldName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFieldName.Size = New System.Drawing.Size(89, 20)
        Me.txtFieldName.TabIndex = 1
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'txtShapefileName
        '
        Me.txtShapefileName.AcceptsReturn = True
        Me.txtShapefileName.BackColor = System.Drawing.SystemColors.Window
        Me.txtShapefileName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtShapefileName.Enabled = False
        Me.txtShapefileName.ForeColor = System.Drawing.Color.Blue
        Me.txtShapefileName.Location = New System.Drawing.Point(8, 24)
        Me.txtShapefileName.MaxLength = 0
        Me.txtShapefileName.Name = "txtShapefileName"
        Me.txtShapefileName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtShapefileName.Size = New System.Drawing.Size(177, 20)
        Me.txtShapefileName.TabIndex = 0
        '
        'lblSpatialIndex
        '
        Me.lblSpatialIndex.BackColor = System.Drawing.Color.White
        Me.lblSpatialIndex.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSpatialIndex.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSpatialIndex.ForeColor = System.Drawing.Color.Blue
        Me.lblSpatialIndex.Location = New System.Drawing.Point(328, 592)
        Me.lblSpatialIndex.Name = "lblSpatialIndex"
        Me.lblSpatialIndex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSpatialIndex.Size = New System.Drawing.Size(329, 33)
        Me.lblSpatialIndex.TabIndex = 52
        '
        'lblIsnullable
        '
        Me.lblIsnullable.BackColor = System.Drawing.Color.White
        Me.lblIsnullable.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIsnullable.ForeColor = System.Drawing.Color.Blue
        Me.lblIsnullable.Location = New System.Drawing.Point(776, 104)
        Me.lblIsnullable.Name = "lblIsnullable"
        Me.lblIsnullable.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIsnullable.Size = New System.Drawing.Size(89, 17)
        Me.lblIsnullable.TabIndex = 28
        Me.lblIsnullable.Text = "Is Nullable"
        '
        'lblEditable
        '
        Me.lblEditable.BackColor = System.Drawing.Color.White
        Me.lblEditable.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEditable.ForeColor = System.Drawing.Color.Blue
        Me.lblEditable.Location = New System.Drawing.Point(680, 104)
        Me.lblEditable.Name = "lblEditable"
        Me.lblEditable.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEditable.Size = New System.Drawing.Size(89, 17)
        Me.lblEditable.TabIndex = 27
        Me.lblEditable.Text = "Is Editable"
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.White
        Me.lblStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStatus.ForeColor = System.Drawing.Color.Red
        Me.lblStatus.Location = New System.Drawing.Point(328, 392)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStatus.Size = New System.Drawing.Size(369, 49)
        Me.lblStatus.TabIndex = 23
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.White
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.Color.Blue
        Me.Label10.Location = New System.Drawing.Point(192, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(273, 17)
        Me.Label10.TabIndex = 22
        Me.Label10.Text = "WorkSpacePfad"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.White
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.Color.Blue
        Me.Label9.Location = New System.Drawing.Point(584, 104)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(89, 17)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "Has Index"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.White
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.Color.Blue
        Me.Label8.Location = New System.Drawing.Point(488, 104)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(98, 17)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "Scale(Dezimalst.)"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.White
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.Color.Blue
        Me.Label7.Location = New System.Drawing.Point(392, 104)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(99, 17)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Precision(Zeichen)"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.White
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.Color.Blue
        Me.Label6.Location = New System.Drawing.Point(8, 80)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(305, 17)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Folgende Eigenschaften können verändert werden:"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.White
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.Color.Blue
        Me.Label5.Location = New System.Drawing.Point(296, 104)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(89, 17)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Length"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.White
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(200, 104)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(89, 17)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "FieldType"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(104, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(57, 17)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "AliasName"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(8, 104)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(65, 17)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "FieldName"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(177, 17)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Name des Shapefiles"
        '
        'frmShapefileAccess
        '
        Me.AcceptButton = Me.cmdCloseForm
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(890, 643)
        Me.Controls.Add(Me.txtEsriTypeOld)
        Me.Controls.Add(Me.txtScaleOld)
        Me.Controls.Add(Me.txtPrecisionOld)
        Me.Controls.Add(Me.txtLengthOld)
        Me.Controls.Add(Me.txtAliasNameOld)
        Me.Controls.Add(Me.txtFieldNameOld)
        Me.Controls.Add(Me.cmdInfo)
        Me.Controls.Add(Me.txtWspOutString)
        Me.Controls.Add(Me.txtShpOutName)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.lstViewShapeFields)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.txtIsNullable)
        Me.Controls.Add(Me.txtIsEditable)
        Me.Controls.Add(Me.cmdUpdate)
        Me.Controls.Add(Me.txtWorkSpaceString)
        Me.Controls.Add(Me.txtHasIndex)
        Me.Controls.Add(Me.txtScale)
        Me.Controls.Add(Me.txtPrecision)
        Me.Controls.Add(Me.cmdSelectSourceFile)
        Me.Controls.Add(Me.cmdCloseForm)
        Me.Controls.Add(Me.cboEsriType)
        Me.Controls.Add(Me.txtEsriType)
        Me.Controls.Add(Me.txtAliasName)
        Me.Controls.Add(Me.txtFieldLength)
        Me.Controls.Add(Me.txtFieldName)
        Me.Controls.Add(Me.txtShapefileName)
        Me.Controls.Add(Me.lblSpatialIndex)
        Me.Controls.Add(Me.lblIsnullable)
        Me.Controls.Add(Me.lblEditable)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.ForeColor = System.Drawing.Color.Blue
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.Name = "frmShapefileAccess"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Änderung von ShapeFiles (.NET Version)"
        Me.Frame5.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
