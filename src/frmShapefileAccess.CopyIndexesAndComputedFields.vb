' Event handlers of the shapefile editing form and two helpers that add or copy attribute fields,
' fill area, perimeter, centroid and bounding-box fields, delete attribute indexes, and create or
' delete the spatial index of the open feature class. The open class is held in the form-level
' FeatClass, which the source-file handler opens and every other handler uses. Form-level fields
' such as sFieldNameFrom and sFieldnameTo carry names between a handler and its helper. Most
' handlers finish by calling cmdUpdate_Click, which rebuilds the field list and clears lblStatus,
' so a final status text must be set after that call to stay visible.
Option Strict Off
Option Explicit On

Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.esriSystem
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmShapefileAccess
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Copies each row's value from one attribute field into another of the same feature class in a
	''' single update-cursor pass, advancing ProgressBar1 by one per row. Returns False without
	''' touching any row when either name is not found, and False after a message box on any
	''' exception. The cursor is opened before the name check, so the Finally block also releases it
	''' on that early exit.
	''' </summary>
	Function CopyFieldsWithData(ByRef pFeatCls As ESRI.ArcGIS.Geodatabase.IFeatureClass, ByRef sFieldNameFrom As String, ByRef sFieldnameTo As String) As Boolean

		Dim pQf As IQueryFilter = Nothing
		Dim pFCursor As IFeatureCursor
		Dim pFeature As IFeature
		Dim pFields As ESRI.ArcGIS.Geodatabase.IFields
		Dim plngToCount As Integer
		Dim plngIdxTo As Integer
		Dim plngIdxFrom As Integer
		Dim iCounter As Integer

		Try

			pQf = New ESRI.ArcGIS.Geodatabase.QueryFilter
			With pQf
				' Only the two named fields are fetched, and FeatureCount below reuses this same
				' filter.
				.SubFields = sFieldNameFrom & "," & sFieldnameTo
			End With

			' Recycling is False, so each NextFeature returns its own feature object rather than
			' one reused buffer.
			pFCursor = pFeatCls.Update(pQf, False)

			pFields = pFeatCls.Fields
			plngIdxTo = pFields.FindField(sFieldnameTo)
			plngIdxFrom = pFields.FindField(sFieldNameFrom)

			' FindField gives -1 for a name that is not in the class.
			If plngIdxTo = -1 Or plngIdxFrom = -1 Then
				CopyFieldsWithData = False
				Exit Function
			End If

			pFeature = pFCursor.NextFeature

			'Step1: Number of features to copy for progress bar
			plngToCount = pFeatCls.FeatureCount(pQf)
			ProgressBar1.Minimum = 0
			' FeatureCount uses the same filter as the cursor, so iCounter ends exactly at Maximum.
			' For example, 250 rows give Maximum 250 and the last Value is 250.
			ProgressBar1.Maximum = plngToCount

			'Step2: Copy values for each feature
			iCounter = 0
			lblStatus.Text = "Feldwerte werden kopiert." & Chr(13) & "Bitte warten!"
			lblStatus.Refresh()
			Do Until pFeature Is Nothing
				iCounter = iCounter + 1
				ProgressBar1.Value = iCounter
				' The assignment changes only the in-memory row; UpdateFeature on the same cursor
				' writes it to the shapefile before the cursor moves on.
				pFeature.Value(plngIdxTo) = pFeature.Value(plngIdxFrom)
				pFCursor.UpdateFeature(pFeature)
				pFeature = pFCursor.NextFeature
			Loop

			' Resetting to 0 leaves the bar empty for the next long-running action.
			ProgressBar1.Value = 0
			CopyFieldsWithData = True
			Exit Function

		Catch COMExcept As System.Runtime.InteropServices.COMException
			' COM errors from the geodatabase and other exceptions are reported the same way, and
			' both clear the waiting text set before the loop.
			MessageBox.Show(COMExcept.ToString, "Warnung", MessageBoxButtons.OK, MessageBoxIcon.Hand)
			CopyFieldsWithData = False
			lblStatus.Text = ""
			lblStatus.Refresh()
		Catch exc As System.Exception
			MessageBox.Show(exc.ToString, "Warnung", MessageBoxButtons.OK, MessageBoxIcon.Hand)
			CopyFieldsWithData = False
			lblStatus.Text = ""
			lblStatus.Refresh()
		Finally
			' The update cursor is released on every path, so it holds no lock on the shapefile.
			If Not pFCursor Is Nothing Then ReleaseCOM(pFCursor)
		End Try

	End Function
	''' <summary>
	''' Adds a new field named sFieldnameTo whose definition is cloned from the field named
	''' sFieldNameFrom; no row values are copied. Geometry and object-ID fields are never cloned.
	''' When no field matches, nothing is added and the function still returns True. Exceptions show
	''' a message and return False.
	''' </summary>
	Function CopyFeatureClassFields(ByRef pInFC As ESRI.ArcGIS.Geodatabase.IFeatureClass, ByRef sFieldNameFrom As String, ByRef sFieldnameTo As String) As Boolean

		Dim pInFLds As ESRI.ArcGIS.Geodatabase.IFields = Nothing
		Dim pNewFldBefore As IClone
		Dim lngFldIdx As Integer
		Dim pNewFld As ESRI.ArcGIS.Geodatabase.IFieldEdit

		Try

			pInFLds = pInFC.Fields

			'Step1: Find the field to copy
			For lngFldIdx = 0 To pInFLds.FieldCount - 1
				If pInFLds.Field(lngFldIdx).Name = sFieldNameFrom AndAlso (Not (pInFLds.Field(lngFldIdx).Type = esriFieldType.esriFieldTypeGeometry) And Not (pInFLds.Field(lngFldIdx).Type = esriFieldType.esriFieldTypeOID)) Then
					'Step 2: Clone field & set attributes
					pNewFldBefore = pInFLds.Field(lngFldIdx)
					' The clone is an independent field object, so renaming it leaves the source
					' field untouched; with Option Strict Off the IClone result is converted to
					' IFieldEdit implicitly.
					pNewFld = pNewFldBefore.Clone()

					With pNewFld
						.Name = sFieldnameTo
					End With

					'Step 3: Add to feature class
					pInFC.AddField(pNewFld)
					' Exit For stops at the first match, so at most one field is added per call.
					Exit For
				End If
			Next lngFldIdx

			CopyFeatureClassFields = True

		Catch COMExcept As System.Runtime.InteropServices.COMException
			MessageBox.Show(COMExcept.ToString, "Warnung", MessageBoxButtons.OK, MessageBoxIcon.Hand)
			CopyFeatureClassFields = False
		Catch exc As System.Exception
			MessageBox.Show(exc.ToString, "Warnung", MessageBoxButtons.OK, MessageBoxIcon.Hand)
			CopyFeatureClassFields = False
		End Try

	End Function
	''' <summary>
	''' Copies the definition of the field picked by double-click into a new field whose name comes
	''' from an input box; only CopyFeatureClassFields is called, so the new field gets no values
	''' here. Every exit path calls cmdUpdate_Click, which also empties txtFieldName, so the next
	''' action needs a fresh selection.
	''' </summary>
	Private Sub cmdCopyStructure_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCopyStructure.Click

		Dim flag As Boolean
		If Len(txtFieldName.Text) > 0 Then
			sFieldNameFrom = txtFieldName.Text
		Else
			MsgBox("Bitte Feldnamen in ListView per Doppelklick auswählen.")
			Call cmdUpdate_Click(cmdUpdate, New System.EventArgs())
			lblStatus.Text = "Kopieren abgebrochen!"
			lblStatus.Refresh()
			Exit Sub
		End If

		Dim pOutput As Object
		' The source name is offered as the default; Cancel returns an empty string and so lands
		' in the no-name branch.
		pOutput = InputBox("Bitte neuen Feldnamen eingeben!", "Feldname kopieren", sFieldNameFrom, CInt(VB6.TwipsToPixelsX(100)), CInt(VB6.TwipsToPixelsY(100)))
		If Len(pOutput) > 0 Then
			' Ten characters is the dBASE field-name limit that shapefile attribute tables carry,
			' e.g. "Flaeche_neu" (11 characters) is refused while "Flaeche_ne" passes.
			If Len(pOutput) <= 10 Then
				sFieldnameTo = pOutput
				lblStatus.Text = "Feld " & sFieldNameFrom & " wird kopiert!"
				lblStatus.Refresh()
				' The comparison ignores case, so "area" against a source field "AREA" counts as
				' the same name; only the source field's name is compared here.
				If Not (UCase(sFieldNameFrom) = UCase(sFieldnameTo)) Then
					flag = CopyFeatureClassFields(FeatClass, sFieldNameFrom, sFieldnameTo)
				Else
					MsgBox("Feldname existiert bereits. Bitte anderen Namen eingeben!")
					Call cmdUpdate_Click(cmdUpdate, New System.EventArgs())
					lblStatus.Text = ""
					lblStatus.Refresh()
					Exit Sub
				End If

				' Both outcomes rebuild the field list first, because cmdUpdate_Click clears
				' lblStatus and the success text has to be set after it.
				If Not flag Then
					Call cmdUpdate_Click(cmdUpdate, New System.EventArgs())
					lblStatus.Text = ""
					lblStatus.Refresh()
					Exit Sub
				Else
					Call cmdUpdate_Click(cmdUpdate, New System.EventArgs())
					lblStatus.Text = "Feld " & sFieldNameFrom & " erfolgreich kopiert!"
					lblStatus.Refresh()
				End If
			Else
				MsgBox("Bitte Feldnamen mit höchstens 10 Zeichen eingeben!")
				Call cmdUpdate_Click(cmdUpdate, New System.EventArgs())
				lblStatus.Text = ""
				lblStatus.Refresh()
				Exit Sub
			End If
		Else
			MsgBox("Sie haben keinen neuen Feldnamen eingegeben. Bearbeitung nicht möglich!")
			Call cmdUpdate_Click(cmdUpdate, New System.EventArgs())
			lblStatus.Text = ""
			lblStatus.Refresh()
		End If

	End Sub
	''' <summary>
	''' Refuses an empty shapefile, then lets AddArea fill the area field. The status text names
	''' Area_qm when Option1 is checked and Area_ha otherwise.
	''' </summary>
	Private Sub cmdCreateAreaField_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCreateAreaField.Click

		Dim Antwort As Boolean

		' A Nothing filter counts every row, so the check stops before any field is added.
		If FeatClass.FeatureCount(Nothing) = 0 Then
			MsgBox("Shapefile enthält keine Datensätze.")
			Exit Sub
		End If

		Antwort = AddArea(FeatClass)
		If Not Antwort Then
			lblStatus.Text = ""
			lblStatus.Refresh()
		Else
			Call cmdUpdate_Click(cmdUpdate, New System.EventArgs())
			If Option1.Checked = True Then
				lblStatus.Text = "Feld " & "Area_qm" & " ist gefüllt!"
			Else
				lblStatus.Text = "Feld " & "Area_ha" & " ist gefüllt!"
			End If
			lblStatus.Refresh()
		End If

	End Sub
	''' <summary>
	''' Builds a spatial index on the shape field only when CheckforSpatialIndex reports 0. Code 1
	''' shows a message and leaves without refreshing the field list, and any other code just clears
	''' the status.
	''' </summary>
	Private Sub cmdCreateSpatialIndex_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCreateSpatialIndex.Click

		Dim lngHasSpatialIndex As Integer = -1

		Try

			lblStatus.Text = ""
			lngHasSpatialIndex = CheckforSpatialIndex(FeatClass)
			If lngHasSpatialIndex = 0 Then
				lblStatus.Text = "Spatial-Index wird erzeugt." & Chr(13) & "Bitte warten!"
				lblStatus.Refresh()
				' ShapeFieldName supplies the geometry column, which is the field the spatial
				' index is built on.
				Call AddSpatialIndex(FeatClass, FeatClass.ShapeFieldName)
				lblStatus.Text = "Spatial-Index wurde erzeugt!"
				lblStatus.Refresh()
				lblSpatialIndex.Text = "Spatial-Index vorhanden."
				lblSpatialIndex.Refresh()
			ElseIf lngHasSpatialIndex = 1 Then
				lblStatus.Text = ""
				MsgBox("Shapefile hat bereits Spatial-Index.")
				Exit Sub
			Else
				lblStatus.Text = ""
			End If

			Call cmdUpdate_Click(cmdUpdate, New System.EventArgs())

		Catch COMExcept As System.Runtime.InteropServices.COMException
			MessageBox.Show(COMExcept.ToString, "Warnung", MessageBoxButtons.OK, MessageBoxIcon.Hand)
		Catch exc As System.Exception
			MessageBox.Show(exc.ToString, "Warnung", MessageBoxButtons.OK, MessageBoxIcon.Hand)
		Finally

		End Try

	End Sub
	''' <summary>
	''' Deletes every field selected in the list view, asking once per field, removing the field's
	''' attribute index through DeleteSingleIndex before removing the field through sbDeleteField. A
	''' -1 from either call ends the whole loop at once; fields already deleted stay deleted and the
	''' list refresh is skipped.
	''' </summary>
	Private Sub cmdDeleteFields_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDeleteFields.Click

		Dim sFieldName As String
		Dim lngReturn As Integer = -1
		Dim i As Integer = -1
		Dim iAns As Object
		Dim iBut As Object
		Dim Message As Object
		Dim title As Object

		Try

			' DefaultButton2 makes No the default button, so pressing Enter keeps the field.
			iBut = MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.DefaultButton2
			title = "Löschen von Feldern"

			With Me.lstViewShapeFields
				.View = System.Windows.Forms.View.Details
				' The loop runs from the last item to the first, and the list is only rebuilt by
				' cmdUpdate_Click after the loop, so the item indexes stay valid while fields are
				' removed.
				For i = .Items.Count - 1 To 0 Step -1
					If .Items(i).Selected Then
						sFieldName = .Items(i).Text
						lblStatus.Text = "Feld " & sFieldName & " wird gelöscht." & Chr(13) & "Bitte warten!"
						lblStatus.Refresh()
						Message = "Möchten Sie das Feld " & sFieldName & " wirklich löschen ?"
						iAns = MsgBox(Message, iBut, title)
						If CInt(iAns) = MsgBoxResult.Yes Then

							'Gibt es auch Index dazu?
							lngReturn = DeleteSingleIndex(FeatClass, sFieldName)
							' Only -1 counts as failure; any other result goes on to delete the
							' field.
							If lngReturn = -1 Then
								lblStatus.Text = ""
								lblStatus.Refresh()
								Exit Sub
							End If

							'lösche Feld
							lngReturn = sbDeleteField(FeatClass, sFieldName)
							If lngReturn = -1 Then
								lblStatus.Text = ""
								lblStatus.Refresh()
								Exit Sub
							End If
						End If
					End If
				Next i
			End With

			Call cmdUpdate_Click(cmdUpdate, New System.EventArgs())
			lblStatus.Text = "Löschen beendet!"
			lblStatus.Refresh()

		Catch exc As System.Exception
			' Inside a Catch block VB fills Err from the caught exception, so this shows that
			' exception's message.
			MsgBox(Err.Description)
			lblStatus.Text = ""
			lblStatus.Refresh()
		Finally

		End Try

	End Sub
	''' <summary>
	''' Removes all attribute indexes through DeleteIndexes without a confirmation, then rebuilds
	''' the field list on both outcomes.
	''' </summary>
	Private Sub cmdDeleteIndexes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDeleteIndexes.Click

		Dim flag As Boolean
		lblStatus.Text = ""
		lblStatus.Refresh()
		Dim pTable As ITable
		pTable = FeatClass
		lblStatus.Text = "Sämtliche Indizes werden gelöscht!"
		lblStatus.Refresh()
		' DeleteIndexes takes an ITable, so the feature class is passed through that interface.
		flag = DeleteIndexes(pTable)
		If Not flag Then
			lblStatus.Text = ""
			lblStatus.Refresh()
		Else
			lblStatus.Text = "Sämtliche Indizes wurden gelöscht!"
			lblStatus.Refresh()
		End If
		Call cmdUpdate_Click(cmdUpdate, New System.EventArgs())

	End Sub
	''' <summary>
	''' Deletes the attribute index of the field last double-clicked, whose name sits in
	''' txtFieldName; 1 reports success and 0 clears the status. The list is refreshed on every path
	''' that does not throw, which also empties txtFieldName.
	''' </summary>
	Private Sub cmdDeleteSingleIndex_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDeleteSingleIndex.Click

		Dim lngHasIndex As Integer = -1

		Try

			lblStatus.Text = ""
			If Len(txtFieldName.Text) > 0 Then
				lblStatus.Text = "Index wird gelöscht." & Chr(13) & "Bitte warten!"
				lblStatus.Refresh()
				lngHasIndex = DeleteSingleIndex(FeatClass, txtFieldName.Text)
				If lngHasIndex = 0 Then
					lblStatus.Text = ""
				ElseIf lngHasIndex = 1 Then
					lblStatus.Text = "Index wurde gelöscht."
					lblStatus.Refresh()
				End If
			Else
				MsgBox("Bitte Feldnamen Doppelklicken, dessen Index gelöscht werden soll!")
			End If

			Call cmdUpdate_Click(cmdUpdate, New System.EventArgs())

		Catch COMExcept As System.Runtime.InteropServices.COMException
			MessageBox.Show(COMExcept.ToString, "Warnung", MessageBoxButtons.OK, MessageBoxIcon.Hand)
		Catch exc As System.Exception
			MessageBox.Show(exc.ToString, "Warnung", MessageBoxButtons.OK, MessageBoxIcon.Hand)
		Finally

		End Try

	End Sub
	''' <summary>
	''' Any check result other than 0 goes on to the deletion attempt. DeleteSpatialIndex's code is
	''' read into the same variable, and only 1 refreshes the list and then updates both labels, in
	''' that order so the status text is not cleared by cmdUpdate_Click.
	''' </summary>
	Private Sub cmdDeleteSpatialIndex_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDeleteSpatialIndex.Click

		Dim lngHasSpatialIndex As Integer = -1

		Try

			lblStatus.Text = ""
			lngHasSpatialIndex = CheckforSpatialIndex(FeatClass)
			If lngHasSpatialIndex = 0 Then
				MsgBox("Kein Spatial-Index vorhanden!")
			Else
				lblStatus.Text = "Spatial-Index wird gelöscht." & Chr(13) & "Bitte warten!"
				lblStatus.Refresh()
				lngHasSpatialIndex = DeleteSpatialIndex(FeatClass)
				If lngHasSpatialIndex = 0 Then
					lblStatus.Text = ""
				ElseIf lngHasSpatialIndex = 1 Then
					Call cmdUpdate_Click(cmdUpdate, New System.EventArgs())
					lblStatus.Text = "Spatial Index wurde gelöscht!"
					lblStatus.Refresh()
					lblSpatialIndex.Text = "Spatial-Index nicht vorhanden."
					lblSpatialIndex.Refresh()
				Else
					lblStatus.Text = ""
				End If
			End If

		Catch COMExcept As System.Runtime.InteropServices.COMException
			MessageBox.Show(COMExcept.ToString, "Warnung", MessageBoxButtons.OK, MessageBoxIcon.Hand)
		Catch exc As System.Exception
			MessageBox.Show(exc.ToString, "Warnung", MessageBoxButtons.OK, MessageBoxIcon.Hand)
		Finally

		End Try

	End Sub
	''' <summary>
	''' Adds four double fields XMIN, YMIN, XMAX and YMAX and then fills them through
	''' GetEinbettrechteck. Each addOneField result is checked in turn, so a failure stops the
	''' sequence with the earlier fields already added. Any runtime error jumps to ErrorHandling,
	''' which shows Err.Description and clears the status.
	''' </summary>
	Private Sub cmdEinbett_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEinbett.Click

		On Error GoTo ErrorHandling
		Dim flag As Boolean

		lblStatus.Text = "Koordinatenfelder werden angefügt." & Chr(13) & "Bitte warten!"
		lblStatus.Refresh()

		flag = addOneField(FeatClass, "XMIN", "XMIN", esriFieldType.esriFieldTypeDouble, 18, 17, 5)
		If Not flag Then
			lblStatus.Text = ""
			Exit Sub
		End If

		flag = addOneField(FeatClass, "YMIN", "YMIN", esriFieldType.esriFieldTypeDouble, 18, 17, 5)
		If Not flag Then
			lblStatus.Text = ""
			Exit Sub
		End If

		flag = addOneField(FeatClass, "XMAX", "XMAX", esriFieldType.esriFieldTypeDouble, 18, 17, 5)
		If Not flag Then
			lblStatus.Text = ""
			Exit Sub
		End If

		flag = addOneField(FeatClass, "YMAX", "YMAX", esriFieldType.esriFieldTypeDouble, 18, 17, 5)
		If Not flag Then
			lblStatus.Text = ""
			Exit Sub
		End If

		' Reached only when all four fields were added.
		lblStatus.Text = "Koordinaten werden berechnet." & Chr(13) & "Bitte warten!"
		lblStatus.Refresh()

		flag = GetEinbettrechteck(FeatClass)
		If flag = False Then
			lblStatus.Text = ""
			lblStatus.Refresh()
		Else
			lblStatus.Text = "Koordinatenberechnung beendet."
			lblStatus.Refresh()
			Call cmdUpdate_Click(cmdUpdate, New System.EventArgs())
		End If

		' Exit Sub keeps the normal path from falling through into the error handler below.
		Exit Sub

ErrorHandling:

		MsgBox(Err.Description)
		lblStatus.Text = ""
		lblStatus.Refresh()

	End Sub
	''' <summary>
	''' Exports the open feature class to a target chosen through SelectTargetFile, reading the
	''' target name and workspace from txtShpOutName and txtWspOutString after the dialog returns
	''' True. An empty shapefile is refused before any dialog opens.
	''' </summary>
	Private Sub cmdExportOnly_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExportOnly.Click

		Dim flag As Boolean

		If FeatClass.FeatureCount(Nothing) = 0 Then
			MsgBox("Shapefile enthält keine Datensätze.")
			Exit Sub
		End If

		flag = SelectTargetFile("Export Shapefile nach ...")
		If flag = False Then
			MsgBox("Kein Shapefilename eingegeben!")
			lblStatus.Text = ""
		Else
			lblStatus.Text = "Bitte warten! Export nach " & txtShpOutName.Text
			Call ExportShape(FeatClass, "", txtShpOutName.Text, txtWspOutString.Text, False)
			lblStatus.Text = "Export Shapefile nach " & txtShpOutName.Text & " beendet."
		End If

	End Sub
	''' <summary>
	''' Shows the About form modally; Dispose is needed because a form shown with ShowDialog is only
	''' hidden, not disposed, when it closes.
	''' </summary>
	Private Sub cmdInfo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdInfo.Click
		Dim newfrmAbout As New frmAbout
		RegisterLoadedForm(newfrmAbout)
		newfrmAbout.ShowDialog()
		newfrmAbout.Dispose()
	End Sub
	''' <summary>
	''' Follows the area handler: refuse an empty shapefile, fill the perimeter field through
	''' AddPerimeter, then refresh the list before setting the status text.
	''' </summary>
	Private Sub cmdPerimeter_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPerimeter.Click

		Dim Antwort As Boolean

		If FeatClass.FeatureCount(Nothing) = 0 Then
			MsgBox("Shapefile enthält keine Datensätze.")
			Exit Sub
		End If

		Antwort = AddPerimeter(FeatClass)
		If Not Antwort Then
			lblStatus.Text = ""
			lblStatus.Refresh()
		Else
			Call cmdUpdate_Click(cmdUpdate, New System.EventArgs())
			lblStatus.Text = "Feld " & "Perimeter" & " ist gefüllt!"
			lblStatus.Refresh()
		End If

	End Sub
	''' <summary>
	''' Drops the current feature class, workspace and arrFields, lets the user pick a shapefile,
	''' and opens it from the folder and file name found in the two text boxes. The return flag is
	''' not read; a pick counts only when both boxes are non-empty. For an opened class it refills
	''' the type combo, lists the fields through sbFieldInfo and shows whether a spatial index
	''' exists.
	''' </summary>
	Private Sub cmdSelectSourceFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelectSourceFile.Click

		Dim flag As Boolean
		Dim sName As String
		Dim lngHasSpatialIndex As Integer = -1

		Try

			lblStatus.Text = ""
			lblSpatialIndex.Text = " "
			lblSpatialIndex.Refresh()
			' Clearing the old references first means that if opening throws, no earlier class
			' remains in FeatClass.
			If Not FeatClass Is Nothing Then FeatClass = Nothing
			If Not wsp Is Nothing Then wsp = Nothing
			arrFields = Nothing

			flag = SelectSourceFile("Auswahl des zu editierenden Shapefiles")
			If txtShapefileName.Text.Length > 0 AndAlso txtWorkSpaceString.Text.Length > 0 Then
				sName = txtShapefileName.Text
				wsp = openShapeFileWorkspace(txtWorkSpaceString.Text)
				' wsp.PathName is the folder the workspace was opened on, and the shapefile is
				' opened by name inside it.
				FeatClass = OpenFeatureClass(wsp.PathName, sName)
			Else
				Exit Sub
			End If

			If Not FeatClass Is Nothing Then

				cboEsriType.Items.Clear()
				' Positions 0 to 8 follow the numeric order of esriFieldType from SmallInteger to
				' Blob, so a field type's enum value equals its item index.
				cboEsriType.Items.Insert(0, "Short Integer")
				cboEsriType.Items.Insert(1, "Long Integer")
				cboEsriType.Items.Insert(2, "Float")
				cboEsriType.Items.Insert(3, "Double")
				cboEsriType.Items.Insert(4, "String")
				cboEsriType.Items.Insert(5, "Date")
				cboEsriType.Items.Insert(6, "Object ID")
				cboEsriType.Items.Insert(7, "Geometry")
				cboEsriType.Items.Insert(8, "Blob")

				sbFieldInfo(FeatClass)

				' Codes other than 0 and 1 leave lblSpatialIndex as the blank set above.
				lngHasSpatialIndex = CheckforSpatialIndex(FeatClass)
				If lngHasSpatialIndex = 0 Then
					lblSpatialIndex.Text = "Spatial-Index nicht vorhanden."
					lblSpatialIndex.Refresh()
				ElseIf lngHasSpatialIndex = 1 Then
					lblSpatialIndex.Text = "Spatial-Index vorhanden!"
					lblSpatialIndex.Refresh()
				End If

			End If

		Catch COMExcept As System.Runtime.InteropServices.COMException
			MessageBox.Show(COMExcept.ToString, "Warnung", MessageBoxButtons.OK, MessageBoxIcon.Hand)
		Catch exc As System.Exception
			MessageBox.Show(exc.ToString, "Warnung", MessageBoxButtons.OK, MessageBoxIcon.Hand)
		Finally

		End Try

	End Sub
	''' <summary>
	''' Re-reads the field list of FeatClass through sbFieldInfo and empties every field-detail box
	''' and lblStatus. Because it clears txtFieldName, a new double-click is needed before the next
	''' field-based action.
	''' </summary>
	Private Sub cmdUpdate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUpdate.Click

		lblStatus.Text = ""
		sbFieldInfo(FeatClass)

		Me.txtAliasName.Text = ""
		Me.cboEsriType.Text = ""
		Me.txtFieldLength.Text = ""
		Me.txtFieldName.Text = ""
		Me.txtHasIndex.Text = ""
		Me.txtPrecision.Text = ""
		Me.txtScale.Text = ""
		Me.txtIsEditable.Text = ""
		Me.txtIsNullable.Text = ""

	End Sub
	''' <summary>
	''' Adds a coordinate field pair suited to the geometry type and fills it: X_Coord/Y_Coord for
	''' points, Mid_X/Mid_Y for lines, Centroid_X/Centroid_Y for polygons. The fill routine runs
	''' only when AddFields returns True. Errors go to ErrorHandling, which shows Err.Description
	''' and clears the status.
	''' </summary>
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		On Error GoTo ErrorHandling

		lblStatus.Text = "Koordinaten werden ermittelt." & Chr(13) & " Bitte warten!"
		lblStatus.Refresh()

		' fClass is the form-level variable this handler works with, and the AddXY routines below
		' take no arguments.
		fClass = FeatClass

		' --------------------------------------------------------------------
		' -- Existence of features in the Shapefile or Simple Feature Class?
		If fClass.FeatureCount(Nothing) = 0 Then
			MsgBox("Shapefile enthält keine Datensätze.")
			Exit Sub
		End If

		' Only point, polyline and polygon classes are handled; multipoint and every other type
		' fall into Case Else and leave without changes.
		Select Case fClass.ShapeType
			Case esriGeometryType.esriGeometryPoint
				If AddFields("X_Coord", "Y_Coord") Then Call AddXY_Points()
			Case esriGeometryType.esriGeometryPolyline
				If AddFields("Mid_X", "Mid_Y") Then Call AddXY_Lines()
			Case esriGeometryType.esriGeometryPolygon
				If AddFields("Centroid_X", "Centroid_Y") Then Call AddXY_Polygons()
			Case Else
				MsgBox("Prozedur funktioniert nur mit Punkt-, Linien- und Polygon-Shapes.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Nicht unterstützter Geometrie-Typ")
				lblStatus.Text = ""
				lblStatus.Refresh()
				Exit Sub
		End Select

		Call cmdUpdate_Click(cmdUpdate, New System.EventArgs())
		lblStatus.Text = "Koordinaten wurden angefügt."
		lblStatus.Refresh()

		Exit Sub

ErrorHandling:

		MsgBox(Err.Description)
		lblStatus.Text = ""
		lblStatus.Refresh()

	End Sub
End Class
