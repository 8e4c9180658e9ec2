' Lets the user view and change the attribute fields of one shapefile through ArcObjects. The Load
' handler opens the chosen shapefile and fills the type combo. It also lists each editable field
' that is neither object ID nor geometry in a nine-column ListView. Double-clicking a row copies
' its values into the edit boxes, and TextChanged handlers mirror those boxes into form-level
' fields such as sFieldnameTo, sPrecision and sScale. The append and change handlers read those
' fields once checkValidation accepts the type settings. A field is changed by creating a new
' field, copying the values and deleting the old one, and the handlers call the cmdUpdate handler
' after a table change.
Option Strict Off
Option Explicit On

Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry

Partial Friend Class frmShapefileAccess
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Runs AddFields and AddXY_Zoom only for point, polyline or polygon shapefiles that hold at
	''' least one feature, and AddXY_Zoom is skipped unless AddFields reports True.
	''' </summary>
	Private Sub cmdAddLabelCoord_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddLabelCoord.Click
		'Ermittlung von ZoomX und ZoomY für Labelplatzierung und Zoomoperationen
        'Anfügen an die DBF-Tabelle (notwendig für Funktion in ArcMap)
		
        On Error GoTo ErrSave
        ' Chr(13) puts the rest of the status text on a second line. Refresh repaints the label at
        ' once, because the work that follows runs on the UI thread without returning to the
        ' message loop.
        lblStatus.Text = "Koordinaten werden ermittelt." & Chr(13) & " Bitte warten!"
        lblStatus.Refresh()

        fClass = FeatClass
        ' Passing Nothing as the query filter counts every feature, so an empty shapefile stops
        ' here before any field is added.
        If fClass.FeatureCount(Nothing) = 0 Then
            MsgBox("Shapefile enthält keine Datensätze")
            Exit Sub
        End If

        'Es dürfen nur Polygone, Linien und Punkte (keine Multipoints) verwendet werden
        Select Case fClass.ShapeType
            Case esriGeometryType.esriGeometryPoint, esriGeometryType.esriGeometryPolyline, esriGeometryType.esriGeometryPolygon
                If AddFields("Zoom_X", "Zoom_Y") = True Then
                    AddXY_Zoom()
                End If
            ' Multipoint and every other geometry type land here and leave the table unchanged.
            Case Else
                MsgBox("Prozedur funktioniert nur mit Punkt-, Linien- und Polygon-Shapes.", MsgBoxStyle.Critical, "Nicht unterstützter Geometrie-Typ")
                lblStatus.Text = ""
                lblStatus.Refresh()
                Exit Sub
        End Select

        ' Called directly with a new EventArgs, the same way the other handlers in this file
        ' invoke it after a table change.
        cmdUpdate_Click(cmdUpdate, New System.EventArgs())

        lblStatus.Text = "Koordinaten wurden angefügt."

        lblStatus.Refresh()
        Exit Sub
ErrSave:
        MsgBox(Err.Description)
        lblStatus.Text = ""
        lblStatus.Refresh()
    End Sub
	
    ''' <summary>
    ''' The type codes are esriFieldType values, which follow the cboEsriType item order set in the
    ''' Load handler. The messages name the cases where the shapefile would get a different type
    ''' than the one chosen.
    ''' </summary>
    Private Function checkValidation(ByRef sType As String, ByRef slength As Integer, ByRef sPrecision As Integer, ByRef sScale As Integer) As Boolean
        'Falls Precion <= 6, dann wird Float erzeugt

        Dim iType As Integer
        ' sType is the numeric code text from txtEsriType; text that is not a number raises an
        ' InvalidCastException here.
        iType = CInt(sType)

        ' Branches are tested in order and the first match rejects. Example: Double with precision
        ' 6 shows the Float warning and returns False, while precision 7 passes. Integer passes
        ' with precision 9 and fails with 10, and String passes only when precision and scale are
        ' both 0. Types named in no branch, such as Short Integer or Date, return True.
        If iType = esriFieldType.esriFieldTypeDouble And sPrecision < 7 Then

            MsgBox("Wenn Precision <= 6 und Feldtyp = Double, dann wird ein Float-Feld erzeugt!")

            checkValidation = False

        ElseIf iType = esriFieldType.esriFieldTypeSingle And sPrecision > 6 Then

            MsgBox("Wenn Precision > 6 und Feldtyp = Float, dann wird ein Double-Feld erzeugt!")

            checkValidation = False

        ElseIf iType = esriFieldType.esriFieldTypeInteger And sPrecision >= 10 Then

            MsgBox("Wenn Precision >= 10 und Feldtyp = Integer, dann wird ein Double-Feld erzeugt!")

            checkValidation = False

        ElseIf iType = esriFieldType.esriFieldTypeDouble And sPrecision = 0 And sScale = 0 Then

            MsgBox("Wenn Precision = 0, Scale=0 und Feldtyp = Double, dann wird ein Binär-Feld erzeugt!")

            checkValidation = False

        ElseIf iType = esriFieldType.esriFieldTypeSingle And sPrecision = 0 And sScale = 0 Then

            MsgBox("Wenn Precision = 0, Scale=0 und Feldtyp = Double, dann wird ein Binär-Feld erzeugt!")

            checkValidation = False

        ElseIf iType = esriFieldType.esriFieldTypeString And (sPrecision <> 0 Or sScale <> 0) Then

            MsgBox("Precision und Scale müssen beim Feldtyp String auf 0 gesetzt werden!")

            checkValidation = False

        Else

            checkValidation = True

        End If

    End Function
	
	''' <summary>
	''' Changes the definition of the field picked by double-click to the values in the edit boxes
	''' and copies the data across; txtFieldNameOld holds the source name. The target name is
	''' sFieldnameTo, set by txtFieldName_TextChanged, so editing the name box turns the change into
	''' a rename.
	''' </summary>
	Private Sub ExecuteChanges_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ExecuteChanges.Click
		
		Dim iRes As Integer
		Dim iResDelete As Integer
		Dim bRes As Boolean
		Dim bSwitchFields2Original As Boolean
		
		
		' -1 means no delete has run yet; sbDeleteField results are tested only against 0, which
		' stops the sequence.
		iResDelete = -1
		
		'OK - von ListView-Selection
		If Len(txtFieldNameOld.Text) > 0 Then
			sFieldNameFrom = txtFieldNameOld.Text
		Else
			MsgBox("Bitte Feldnamen in ListView per Doppelklick auswählen.")
			lblStatus.Text = "Änderung abgebrochen!"
			lblStatus.Refresh()
			Exit Sub
		End If
		'OK von Textbox
		If IsNumeric(txtFieldLength.Text) Then
            ' CInt rounds text such as "12.6" to 13. Text that is not numeric counts as no length.
            sFieldLength = CInt(txtFieldLength.Text)
		Else
			MsgBox("Bitte Feldlänge eingeben.")
			lblStatus.Text = "Änderung abgebrochen!"
			lblStatus.Refresh()
			Exit Sub
		End If
		'OK von Textbox
		If Len(txtAliasName.Text) > 0 Then
			sAliasName = txtAliasName.Text
		Else
			sAliasName = sFieldNameFrom
		End If
		'OK - von ComboBox
		If Len(txtEsriType.Text) > 0 Then
			sType = txtEsriType.Text
			' "9" is the code of the blank entry the Load handler adds last to cboEsriType, so it
			' means no type was chosen.
			If sType = "9" Then
				MsgBox("Bitte Feldtyp auswählen")
				lblStatus.Text = "Änderung abgebrochen!"
				lblStatus.Refresh()
				Exit Sub
			End If
		Else
			MsgBox("Bitte Feldtyp auswählen.")
			lblStatus.Text = "Änderung abgebrochen!"
			lblStatus.Refresh()
			Exit Sub
		End If
		'OK von Textbox
		If IsNumeric(txtPrecision.Text) Then
            ' An empty or non-numeric box leaves the current value in place. The TextChanged
            ' handlers have already reset it to 0 in that case.
            sPrecision = CInt(txtPrecision.Text)
		End If
		'OK von Textbox
		If IsNumeric(txtScale.Text) Then
            sScale = CInt(txtScale.Text)
		End If
		
		lblStatus.Text = "Überprüfung neue Feldstruktur." & Chr(13) & "Bitte warten!"
		lblStatus.Refresh()
		' Runs before any table change, so a rejected type combination leaves the shapefile
		' untouched.
		bRes = checkValidation(sType, sFieldLength, sPrecision, sScale)
		
		If bRes = False Then
			lblStatus.Text = ""
			lblStatus.Refresh()
			Exit Sub
		End If
		
		' An unchanged name, or one that differs only in case, counts as the same name. The data
		' then moves to a helper field first and is copied back under the original name
		' afterwards.
		If UCase(sFieldNameFrom) = UCase(sFieldnameTo) Then
			bSwitchFields2Original = True
            'Neuer Name für Zwischenfeld
            sFieldnameTo = Mid(sFieldNameFrom, 1, 8) & "xy"
            ' Only a 10-character source that already ends in xy maps to itself, for example
            ' NAMEFIELxy, and it then falls back to the first 3 characters, giving NAMxy.
            If UCase(sFieldnameTo) = UCase(sFieldNameFrom) Then
                sFieldnameTo = Mid(sFieldNameFrom, 1, 3) & "xy"
            End If
		Else
			bSwitchFields2Original = False
		End If
		
		
		' A field that already carries the target name is deleted before the new field is created.
		iRes = FeatClass.Fields.FindField(sFieldnameTo)
		If iRes > - 1 Then
			iResDelete = sbDeleteField(FeatClass, sFieldnameTo)
		End If
		
		'Hier kommt die Kopierprozedur hinzu
		
		lblStatus.Text = "Erzeugen von Feld " & sFieldnameTo & "." & Chr(13) & "Bitte warten!"
		lblStatus.Refresh()
		' The new field takes its alias, type, length, precision and scale from the boxes; if it
		' cannot be created, the source field has not been touched.
		bRes = addOneField(FeatClass, sFieldnameTo, sAliasName, sType, sFieldLength, sPrecision, sScale)
		
		If bRes = False Then
			lblStatus.Text = ""
			lblStatus.Refresh()
			Exit Sub
		End If
		
		lblStatus.Text = "Übertragen der Feldwerte von Feld " & sFieldNameFrom & " nach " & sFieldnameTo & "." & Chr(13) & "Bitte warten!"
		lblStatus.Refresh()
		' On failure the new field is removed again and the source keeps its data.
		bRes = copyFieldValues(FeatClass, sFieldNameFrom, sFieldnameTo)
		
		If bRes = False Then
			iResDelete = sbDeleteField(FeatClass, sFieldnameTo)
			lblStatus.Text = ""
			lblStatus.Refresh()
			Exit Sub
		End If
		
		lblStatus.Text = "Löschen von Feld " & sFieldNameFrom & "." & Chr(13) & "Bitte warten!"
		lblStatus.Refresh()
		' The source is deleted only after its values are in the new field. A result of 0 stops
		' here and leaves both fields in the table.
		iResDelete = sbDeleteField(FeatClass, sFieldNameFrom)
		If iResDelete = 0 Then
			lblStatus.Text = ""
			lblStatus.Refresh()
			Exit Sub
		End If
		
		' The source name is free again at this point. It is recreated with the new definition,
		' filled from the helper, and then the helper is dropped. Until then the helper holds the
		' only copy of the data, so a failure keeps it and shows it in the list.
		If bSwitchFields2Original = True Then
			
			'1. Anfügen Feld mit dem Namen von FieldNameFrom
			bRes = addOneField(FeatClass, sFieldNameFrom, sAliasName, sType, sFieldLength, sPrecision, sScale)
			If bRes = False Then
				cmdUpdate_Click(cmdUpdate, New System.EventArgs())
				lblStatus.Text = ""
				lblStatus.Refresh()
				Exit Sub
			End If
			
			'2. Übertragen der Feldwerte von FieldnameTo nach FieldNameFrom
			lblStatus.Text = "Übertragen der Feldwerte von Feld " & sFieldnameTo & " nach " & sFieldNameFrom & "." & Chr(13) & "Bitte warten!"
			lblStatus.Refresh()
			bRes = copyFieldValues(FeatClass, sFieldnameTo, sFieldNameFrom)
			If bRes = False Then
				' The recreated field is dropped again, leaving the helper as the only field with
				' the data.
				iResDelete = sbDeleteField(FeatClass, sFieldNameFrom)
				cmdUpdate_Click(cmdUpdate, New System.EventArgs())
				lblStatus.Text = ""
				lblStatus.Refresh()
				Exit Sub
			End If
			
			'3. Löschen der Hilfsfeldes = FieldnameTo
			lblStatus.Text = "Löschen von Feld " & sFieldnameTo & "." & Chr(13) & "Bitte warten!"
			lblStatus.Refresh()
			' With the data back under the original name the helper is removed; a result of 0
			' leaves it in the table.
			iResDelete = sbDeleteField(FeatClass, sFieldnameTo)
			If iResDelete = 0 Then
				lblStatus.Text = ""
				lblStatus.Refresh()
				Exit Sub
			End If
		End If
		' Reached only when every step above succeeded.
		cmdUpdate_Click(cmdUpdate, New System.EventArgs())
		lblStatus.Text = "Ausführen Änderung beendet!"
		lblStatus.Refresh()
		
	End Sub
	
	''' <summary>
	''' Appends one new field from the edit boxes without copying any data. It runs the same checks
	''' as ExecuteChanges first, plus a 10-character name limit, which matches the dBASE field-name
	''' limit of a shapefile's attribute table.
	''' </summary>
	Private Sub cmdAppendField_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAppendField.Click
		'Anfügen eines Feldes an die bestehende Tabellenstruktur
		
		Dim bRes As Boolean
		
		
		'OK von TextBox - Muss eingegeben werden
		If Len(txtFieldName.Text) > 0 Then
			If Len(txtFieldName.Text) <= 10 Then
				sFieldName = txtFieldName.Text
			Else
				MsgBox("Bitte Feldnamen mit höchstens 10 Zeichen eingeben!")
				cmdUpdate_Click(cmdUpdate, New System.EventArgs())
				lblStatus.Text = ""
				Exit Sub
			End If
		Else
			MsgBox("Bitte Feldnamen eingeben.")
			Exit Sub
		End If
		'OK vonTextBox
		If IsNumeric(txtFieldLength.Text) Then
            ' The length must be numeric. Empty precision and scale boxes keep the values their
            ' TextChanged handlers set, which is 0 for empty or non-numeric text.
            sFieldLength = CInt(txtFieldLength.Text)
		Else
			MsgBox("Bitte Feldlänge eingeben.")
			Exit Sub
		End If
		'OK vonTextBox -Neu, da Alaisname neu
		If Len(txtAliasName.Text) > 0 Then
			sAliasName = txtAliasName.Text
		Else
			' With no alias given, the field name itself becomes the alias.
			sAliasName = sFieldName
		End If
		'OK von Listbox-Selection
		If Len(txtEsriType.Text) > 0 Then
			sType = txtEsriType.Text
			If sType = "9" Then
				MsgBox("Bitte Feldtyp auswählen")
				Exit Sub
			End If
		Else
			MsgBox("Bitte Feldtyp auswählen.")
			Exit Sub
		End If
		'OK von Textbox
		If IsNumeric(txtPrecision.Text) Then
            sPrecision = CInt(txtPrecision.Text)
		End If
		'OK von Textbox
		If IsNumeric(txtScale.Text) Then
            sScale = CInt(txtScale.Text)
		End If
		
		lblStatus.Text = "Überprüfung neue Feldstruktur." & Chr(13) & "Bitte warten!"
		lblStatus.Refresh()
		bRes = checkValidation(sType, sFieldLength, sPrecision, sScale)
		
		If bRes = False Then
			lblStatus.Text = ""
			lblStatus.Refresh()
			Exit Sub
		End If
		
		lblStatus.Text = "Feld " & sFieldName & " wird angefügt." & Chr(13) & "Bitte warten!"
		lblStatus.Refresh()
		bRes = addOneField(FeatClass, sFieldName, sAliasName, sType, sFieldLength, sPrecision, sScale)
		
		' Both outcomes call the cmdUpdate handler; only success leaves a message in the status
		' label.
		If bRes = True Then
			cmdUpdate_Click(cmdUpdate, New System.EventArgs())
			lblStatus.Text = "Anfügen von Feld " & sFieldName & " erfolgreich beendet!"
			lblStatus.Refresh()
		Else
			cmdUpdate_Click(cmdUpdate, New System.EventArgs())
			lblStatus.Text = ""
		End If
		
		
	End Sub
	
	''' <summary>
	''' Sets up the nine ListView columns. Their order is the order of arrFields in sbFieldInfo and
	''' of iColumn in the double-click handler, so all three must change together.
	''' </summary>
	Private Sub CreateMyListView()
		
		Dim MyLV As System.Windows.Forms.ListView
		Dim MyCol As System.Windows.Forms.ColumnHeader
		
		MyCol = New System.Windows.Forms.ColumnHeader
		
		MyLV = lstViewShapeFields
		
		With MyLV
			.View = View.Details
			.LabelEdit = True
			.AllowColumnReorder = True
			.FullRowSelect = True
			.GridLines = True
			' Ascending sorting orders rows by item text, which is the field name, so the list is
			' alphabetical rather than in table order.
			.Sorting = System.Windows.Forms.SortOrder.Ascending
			.Scrollable = True
			' Clearing first keeps the columns from being duplicated if the method runs again.
			.Columns.Clear()
			
		End With
		
		'First column must use .Add
		With MyCol
			.Text = "Name"
			.TextAlign = HorizontalAlignment.Left
			.Width = 96
			.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
		End With
		'
		MyLV.Columns.Add(MyCol)
		
		MyLV.Columns.Add("AliasName", 96, HorizontalAlignment.Left)
		MyLV.Columns.Add("FieldType", 96, HorizontalAlignment.Left)
		MyLV.Columns.Add("Length", 96, HorizontalAlignment.Left)
		MyLV.Columns.Add("Precision", 96, HorizontalAlignment.Left)
		MyLV.Columns.Add("Scale", 96, HorizontalAlignment.Left)
		MyLV.Columns.Add("Has Index", 96, HorizontalAlignment.Left)
		MyLV.Columns.Add("Is Editable", 96, HorizontalAlignment.Left)
		MyLV.Columns.Add("Is Nullable", 96, HorizontalAlignment.Left)
		
	End Sub
	
    ''' <summary>
    ''' Rebuilds the list rows from the feature class's fields, showing only editable fields that
    ''' are neither object ID nor geometry. Each field becomes one row whose columns come from the
    ''' form-level arrFields array, which is filled and erased for each field.
    ''' </summary>
    Public Sub sbFieldInfo(ByRef pFeatClass As IFeatureClass)
        'Auslesen der Informationen und zuweisung in Array

        Dim i As Integer
        Dim j As Integer
        Dim pClass As IClass
        Dim pFields As IFields
        Dim pField As IField
        Dim pIndex As IIndex
        Dim pIndexes As IIndexes
        Dim pEnumIndex As IEnumIndex

        Dim sTmp As String
        Dim sTmpFldname As String
        Dim lvi As System.Windows.Forms.ListViewItem 'mit item added Neuer Datensatz in ListView

        With lstViewShapeFields
            .Items.Clear()

            pClass = pFeatClass
            pFields = pClass.Fields

            For j = 0 To pFields.FieldCount - 1
                pField = pFields.Field(j)
                If pField.Type <> esriFieldType.esriFieldTypeOID And pField.Type <> esriFieldType.esriFieldTypeGeometry Then
                    If pField.Editable = True Then 'Sortiert nach alphabetischer Reihenfolge
                        lvi = New System.Windows.Forms.ListViewItem

                        sTmpFldname = pField.Name
                        pIndexes = pClass.Indexes
                        ' A field counts as indexed when the lookup yields at least one index
                        ' containing it; only the first enumerated index is tested for Nothing.
                        pEnumIndex = pIndexes.FindIndexesByFieldName(pField.Name)
                        pIndex = pEnumIndex.Next

                        ' ReDim gives arrFields nine slots, 0 to 8, matching the ListView columns,
                        ' and the Erase below empties it before the next field.
                        ReDim Preserve arrFields(8)
                        arrFields(0) = pField.Name
                        arrFields(1) = pField.AliasName
                        arrFields(2) = GetTypeString(pField)
                        arrFields(3) = pField.Length
                        arrFields(4) = pField.Precision
                        arrFields(5) = pField.Scale
                        arrFields(6) = Not pIndex Is Nothing
                        arrFields(7) = pField.Editable
                        arrFields(8) = pField.IsNullable

                        For i = LBound(arrFields) To UBound(arrFields)
                            ' Option Strict Off lets numbers and Booleans convert implicitly to
                            ' String here; for example, a length of 50 becomes "50" and an index
                            ' flag becomes "True" or "False". Entries whose text is empty add no
                            ' subitem.
                            sTmp = arrFields(i)
                            If Len(sTmp) > 0 Then
                                If i = 0 Then
                                    lvi.Text = sTmp.Trim
                                    ' The tag is "K", then 0, then the field's position j in the
                                    ' Fields collection; for example, field index 7 gives K07.
                                    lvi.Tag = "K" & i & j
                                Else
                                    If Not IsDBNull(arrFields(i)) Then
                                        lvi.SubItems.Add(arrFields(i))
                                    Else
                                        lvi.SubItems.Add("")
                                    End If
                                End If
                            End If
                        Next

                        .Items.Add(lvi) 'mit item added

                        Erase arrFields
                    End If
                End If
            Next j
        End With
    End Sub
	
	
	''' <summary>
	''' Opens the shapefile chosen through SelectSourceFile and fills the form. If the name or
	''' workspace box is empty, or the feature class cannot be opened, the handler returns with an
	''' empty list and an unfilled type combo.
	''' </summary>
	Private Sub frmShapefileAccess_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Dim bRes As Boolean
		Dim sShapefilename As String
		Dim iRes As Integer
		
		iRes = -1
		
		CreateMyListView()
		lblStatus.Text = ""
		lblSpatialIndex.Text = " "
		lblSpatialIndex.Refresh()
		
		ToolTip1.SetToolTip(cmdAddIndex, "Hinzufügen eines Attribut-Indexes.")
		ToolTip1.SetToolTip(cmdAddUniqueField, "Hinzufügen eines einzelnen Feldes")
		
		Me.Text = "Änderung von ShapeFiles (Version " & g_Version & ")"
		
		
		bRes = SelectSourceFile("Auswahl des zu editierenden Shapefiles")
		
		' Both boxes are read after SelectSourceFile. The workspace path and the file name
		' together open the feature class.
		If txtShapefileName.Text.Length > 0 And txtWorkSpaceString.Text.Length > 0 Then
			
			sShapefilename = txtShapefileName.Text
			wsp = openShapeFileWorkspace(txtWorkSpaceString.Text)
			
			FeatClass = OpenFeatureClass(wsp.PathName, sShapefilename)
			
			If FeatClass Is Nothing Then
				Exit Sub
			Else
				' The labels match the strings GetTypeString returns, which lets the double-click
				' handler select a row's type by its text. The blank entry at position 9 is the
				' one the edit handlers reject as "9".
				With cboEsriType
					.Items.Insert(0, "Short Integer")
					.Items.Insert(1, "Long Integer")
					.Items.Insert(2, "Float")
					.Items.Insert(3, "Double")
					.Items.Insert(4, "String")
					.Items.Insert(5, "Date")
					.Items.Insert(6, "Object ID")
					.Items.Insert(7, "Geometry")
					.Items.Insert(8, "Blob")
					.Items.Insert(9, "")
					.Text = ""
				End With
				sbFieldInfo(FeatClass)
				
				' A result of 0 means no spatial index and 1 means one exists; any other result
				' leaves the label as set above.
				iRes = CheckforSpatialIndex(FeatClass)
				If iRes = 0 Then
					lblSpatialIndex.Text = "Spatial-Index nicht vorhanden."
					lblSpatialIndex.Refresh()
				ElseIf iRes = 1 Then 
					lblSpatialIndex.Text = "Spatial-Index vorhanden!"
					lblSpatialIndex.Refresh()
				End If
				
			End If
			
		End If
		
	End Sub
	
    ''' <summary>
    ''' Maps a field type to the same label text used in cboEsriType; types not listed, such as GUID
    ''' or raster, give an empty string.
    ''' </summary>
    Private Function GetTypeString(ByRef pFld As IField) As String
        ' Liefert den Shapefile Datei Typ zurück

        GetTypeString = ""
        Select Case pFld.Type
            Case esriFieldType.esriFieldTypeSmallInteger
                GetTypeString = "Short Integer"
            Case esriFieldType.esriFieldTypeInteger
                GetTypeString = "Long Integer"
            Case esriFieldType.esriFieldTypeSingle
                GetTypeString = "Float"
            Case esriFieldType.esriFieldTypeDouble
                GetTypeString = "Double"
            Case esriFieldType.esriFieldTypeString
                GetTypeString = "String"
            Case esriFieldType.esriFieldTypeDate
                GetTypeString = "Date"
            Case esriFieldType.esriFieldTypeOID
                GetTypeString = "Object ID"
            Case esriFieldType.esriFieldTypeGeometry
                GetTypeString = "Geometry"
            Case esriFieldType.esriFieldTypeBlob
                GetTypeString = "Blob"
        End Select

    End Function
	
    ''' <summary>
    ''' Returns a readable label for the geometry type of a geometry definition; esriGeometryNull
    ''' and every type not listed both give "UnKnown".
    ''' </summary>
    Private Function GetGeomType(ByRef pGeomDef As IGeometryDef) As String
        ' Liefert den Shapefile Geometrie Typ zurück

        Select Case pGeomDef.GeometryType

            Case esriGeometryType.esriGeometryNull
                GetGeomType = "UnKnown"
            Case esriGeometryType.esriGeometryLine
                GetGeomType = "Line"
            Case esriGeometryType.esriGeometryCircularArc
                GetGeomType = "CircularArc"
            Case esriGeometryType.esriGeometryEllipticArc
                GetGeomType = "EllipticArc"
            Case esriGeometryType.esriGeometryBezier3Curve
                GetGeomType = "BezierCurve"
            Case esriGeometryType.esriGeometryPath
                GetGeomType = "Path"
            Case esriGeometryType.esriGeometryPoint
                GetGeomType = "Point"
            Case esriGeometryType.esriGeometryMultipoint
                GetGeomType = "MultiPoint"
            Case esriGeometryType.esriGeometryPolyline
                GetGeomType = "PolyLine"
            Case esriGeometryType.esriGeometryRing
                GetGeomType = "Ring"
            Case esriGeometryType.esriGeometryPolygon
                GetGeomType = "Polygon"
            Case esriGeometryType.esriGeometryEnvelope
                GetGeomType = "Enevelope"
            Case esriGeometryType.esriGeometryBag
                GetGeomType = "GeometryBag"
            Case esriGeometryType.esriGeometryMultiPatch
                GetGeomType = "MultiPatch"
            Case esriGeometryType.esriGeometryTriangleStrip
                GetGeomType = "TriangleStrip"
            Case esriGeometryType.esriGeometryTriangleFan
                GetGeomType = "TriangleFan"
            Case Else
                GetGeomType = "UnKnown"
        End Select

    End Function
	
	''' <summary>
	''' Keeps sAliasName in step with the box, also when txtFieldName_TextChanged copies a name into
	''' it.
	''' </summary>
	Private Sub txtAliasName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAliasName.TextChanged
		sAliasName = txtAliasName.Text
	End Sub
	
	
	''' <summary>
	''' Non-numeric text, including an empty box, resets the length to 0 rather than keeping the
	''' last value.
	''' </summary>
	Private Sub txtFieldLength_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFieldLength.TextChanged
		If Not IsNumeric(txtFieldLength.Text) Then
            sFieldLength = 0
		Else
            sFieldLength = CInt(txtFieldLength.Text)
		End If
	End Sub
	
	
	''' <summary>
	''' Typing a name sets the target name that ExecuteChanges uses. It also overwrites the alias
	''' box, whose own handler then resets sAliasName.
	''' </summary>
	Private Sub txtFieldName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFieldName.TextChanged
		sFieldnameTo = txtFieldName.Text
		txtAliasName.Text = sFieldnameTo
	End Sub
	
	
	''' <summary>
	''' Same rule as the length box: empty or non-numeric text gives 0.
	''' </summary>
	Private Sub txtPrecision_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPrecision.TextChanged
		If Not IsNumeric(txtPrecision.Text) Then
			sPrecision = 0
		Else
            sPrecision = CInt(txtPrecision.Text)
		End If
	End Sub
	
	
	''' <summary>
	''' Empty or non-numeric text gives a scale of 0.
	''' </summary>
	Private Sub txtScale_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtScale.TextChanged
		If Not IsNumeric(txtScale.Text) Then
			sScale = 0
		Else
            sScale = CInt(txtScale.Text)
		End If
	End Sub
	
	
	
	''' <summary>
	''' Copies the selected row into the edit boxes and keeps the original values in the Old boxes;
	''' ExecuteChanges reads the source field name from txtFieldNameOld.
	''' </summary>
	Private Sub lstViewShapeFields_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstViewShapeFields.DoubleClick
		
		lblStatus.Text = ""
		
		Dim iColumn As Short
		Dim lvi As System.Windows.Forms.ListViewItem
		For Each lvi In lstViewShapeFields.Items
			
			If lvi.Selected Then
				
				' Column 0 is the item text, and columns 1 to 8 are the subitems with the same
				' index.
				For iColumn = 0 To 8
					If iColumn = 0 Then
						' The name must be set before the alias, because setting txtFieldName
						' overwrites the alias box through its TextChanged handler and the next
						' column puts the real alias back. It also sets sFieldnameTo to the same
						' name, so an unedited name sends ExecuteChanges through a helper field.
						txtFieldName.Text = lvi.Text
						txtFieldNameOld.Text = txtFieldName.Text
					ElseIf iColumn = 1 Then 
						txtAliasName.Text = lvi.SubItems(iColumn).Text
						txtAliasNameOld.Text = txtAliasName.Text
					ElseIf iColumn = 2 Then 
						'Feldtyp wird nur von die Combo-Box als Text angezeigt
						cboEsriType.Text = lvi.SubItems(iColumn).Text
						txtEsriTypeOld.Text = txtEsriType.Text
					ElseIf iColumn = 3 Then 
						txtFieldLength.Text = lvi.SubItems(iColumn).Text
						txtLengthOld.Text = txtFieldLength.Text
					ElseIf iColumn = 4 Then 
						txtPrecision.Text = lvi.SubItems(iColumn).Text
						txtPrecisionOld.Text = txtPrecision.Text
					ElseIf iColumn = 5 Then 
						txtScale.Text = lvi.SubItems(iColumn).Text
						txtScaleOld.Text = txtScale.Text
					ElseIf iColumn = 6 Then 
						txtHasIndex.Text = lvi.SubItems(iColumn).Text
					ElseIf iColumn = 7 Then 
						txtIsEditable.Text = lvi.SubItems(iColumn).Text
					ElseIf iColumn = 8 Then 
						txtIsNullable.Text = lvi.SubItems(iColumn).Text
					End If
				Next iColumn
			End If
		Next lvi
	End Sub
	
	''' <summary>
	''' Drops the form's references to the feature class and workspace before closing; an exception
	''' from Close is shown in a message box instead of propagating.
	''' </summary>
	Private Sub cmdCloseForm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCloseForm.Click
        FeatClass = Nothing
        wsp = Nothing
        Try
            Me.Close()
        Catch ex As System.Runtime.InteropServices.COMException
            System.Windows.Forms.MessageBox.Show(ex.ToString, "Warnung", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand)
            Exit Sub
        Catch ex As System.Exception
            System.Windows.Forms.MessageBox.Show(ex.ToString, "Warnung", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand)
            Exit Sub
        End Try
    End Sub
End Class
