' Copies the features of a shapefile feature class into a newly created shapefile, optionally
' simplifying each geometry, and then carries the source indexes over. ExportShape drives the
' flow. It checks the input and has CreateNewShapefile build an empty target with cloned fields.
' It then reads the source rows, filtered or not, and writes each one through InsertFeature on a
' buffered insert cursor. Afterwards it flushes and calls CreateIndexes. GetShapefile sets the two
' module-level dialog fields, which ExportShape clears after a successful run, and progress is
' shown on MyForm.ProgressBar1.
Option Strict Off
Option Explicit On
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.DataSourcesFile

Module Clean
	
	'Export shape by attribute
	Private m_pGxDialog As IGxDialog
	Private m_pGxObjectFilter As IGxObjectFilter
	
	''' <summary>
	''' Returns early with a message if the class is Nothing or has no rows. Any later error,
	''' including one raised inside the helpers, jumps to ErrHandler, which releases the read cursor
	''' and reports how many rows were handled.
	''' </summary>
	Public Sub ExportShape(ByRef sFeatClassIn As IFeatureClass, ByRef sWhereClause As String, ByRef sNewShapeFileName As String, ByRef sPathOut As String, ByRef withClean As Boolean)
		On Error GoTo ErrHandler
		Dim aborted As Boolean
		Dim lCount As Integer
		' Counts rows whose written geometry is empty, possibly after simplification.
		Dim Empty As Integer
		
		Dim pInFeatureClass As IFeatureClass
		Dim lFeatureCount As Integer
		Dim pNewFeatureClass As IFeatureClass
		Dim pFeature As IFeature
		Dim pFeatureCursor As IFeatureCursor
		Dim pInsertFeatureBuffer As IFeatureBuffer
		Dim pInsertFeatureCursor As IFeatureCursor
		Dim pGeometry As IGeometry
		
		pInFeatureClass = sFeatClassIn
		
		If pInFeatureClass Is Nothing Then
			MsgBox("Fehler bei Auswahl des Shapefiles.")
			Exit Sub
		End If
		
		lFeatureCount = pInFeatureClass.FeatureCount(Nothing)
		
		If lFeatureCount = 0 Then
			MsgBox("Shapefile ohne Datensätze!")
			Exit Sub
		End If
		
		'eigentliche Bereinigungsaktion starten
		' - Neues leeres Shapefile erzeugen
		pNewFeatureClass = CreateNewShapefile(pInFeatureClass, sNewShapeFileName, sPathOut)
		If pNewFeatureClass Is Nothing Then
			MsgBox("Fehler beim Erzeugen des neuen Shapefiles. Dateiname bereits vorhanden oder Problem mit Benutzerrechten!")
			Exit Sub
		End If
		
		'Progressbar anzeige vorbereiten
		MyForm.ProgressBar1.Minimum = 0
		' The maximum is the unfiltered row count, so with a where clause the bar stops short of
		' full but never overruns.
		MyForm.ProgressBar1.Maximum = lFeatureCount
		
		' - Cursor für Schreibzugriff auf neues Shapefile öffnen
		pInsertFeatureCursor = pNewFeatureClass.Insert(True)
		' One buffer is reused for every row, and with buffering on, rows reach disk only on
		' Flush.
		pInsertFeatureBuffer = pNewFeatureClass.CreateFeatureBuffer
		
		Dim pQueryFilter As IQueryFilter
		
		pQueryFilter = New QueryFilterClass
		pQueryFilter.WhereClause = sWhereClause
		
		'Prüfen ob alle Debs kopiert werden sollen
		If sWhereClause = " " Then
			pFeatureCursor = pInFeatureClass.Search(Nothing, False)
		Else
			pFeatureCursor = pInFeatureClass.Search(pQueryFilter, False)
		End If
		
		' - Nun Schleife durch alle Datensätze
		pFeature = pFeatureCursor.NextFeature
		Dim pTopologicalOp As ITopologicalOperator2
		While Not pFeature Is Nothing
			lCount = lCount + 1
			
			'Progressbar anzeige darstellen
			MyForm.ProgressBar1.Value = lCount
			
			' CreateNewGeometry returns Nothing for shape types other than point, multipoint,
			' polyline and polygon.
			If pFeature.Shape Is Nothing Then
				pFeature.Shape = CreateNewGeometry(pNewFeatureClass)
			End If
			' - Bereinigung Geometrie vornehmen
			pTopologicalOp = pFeature.Shape
			
			If withClean Then
				' Clearing the flag makes Simplify re-check the geometry instead of trusting a
				' cached simple state.
				pTopologicalOp.IsKnownSimple = False
				pTopologicalOp.Simplify()
			End If
			
			' - Neuen Datensatz einfügen
			InsertFeature(pInsertFeatureCursor, pInsertFeatureBuffer, pFeature, pTopologicalOp)
			' The emptiness test runs after the insert, so empty shapes are still written and only
			' counted.
			pGeometry = pTopologicalOp
			If pGeometry.IsEmpty Then
				Empty = Empty + 1
			End If
			' - Nächster Datensatz
			pFeature = pFeatureCursor.NextFeature
		End While
		
		'Progressbar anzeige löschen
		MyForm.ProgressBar1.Value = 0
		ReleaseCOM(pFeatureCursor)
		pFeatureCursor = Nothing
		
		' Buffered rows are written now, so an insert error is reported before the indexes follow.
		pInsertFeatureCursor.Flush()
		pInsertFeatureBuffer = Nothing
		pInsertFeatureCursor = Nothing
		
		' - Indices vom alten aufs neue Shapefile komplett übernehmen
		CreateIndexes(pInFeatureClass, pNewFeatureClass)
		
		Dim sMessage As String
		If Not aborted Then
			sMessage = "Operation erfolgreich beendet." & vbLf & vbLf
		Else
			sMessage = "Ausführung abgebrochen." & vbLf & vbLf
		End If
		
		' Under Option Strict Off the count acts as a Boolean, so any nonzero value adds a line;
		' for example, 3 gives "3 Datensätze ohne SHAPE."
		If Empty Then
			sMessage = sMessage & vbLf & CStr(Empty) & " Datensätze ohne SHAPE."
		End If
		
		m_pGxObjectFilter = Nothing
		m_pGxDialog = Nothing
		MsgBox(sMessage)
		
		Exit Sub
ErrHandler: 
		If Not pFeatureCursor Is Nothing Then ReleaseCOM(pFeatureCursor)
		
		MsgBox(Err.Description & vbLf & vbLf & CStr(lCount) & " Datensätze bearbeitet." & vbLf)
	End Sub
	
	
	''' <summary>
	''' Returns the dataset of the first selected item, or Nothing if the dialog is cancelled or any
	''' error occurs, since the handler does nothing.
	''' </summary>
	Public Function GetShapefile() As IFeatureClass
		'Auswahl des Shapefiles über Dialog
		
		On Error GoTo ErrHandler
		
		Dim pEnumGxObject As IEnumGxObject
		Dim pGxDataset As IGxDataset
		
		' - Datensatz durch Auswahlobjekt wählen lassen
		m_pGxDialog = New GxDialog
		m_pGxObjectFilter = New GxFilterShapefiles
		m_pGxDialog.ObjectFilter = m_pGxObjectFilter
		m_pGxDialog.Title = "Bitte Shapefile zum Bereinigen auswählen:"
		
		If m_pGxDialog.DoModalOpen(0, pEnumGxObject) Then
			
			pEnumGxObject.Reset()
			pGxDataset = pEnumGxObject.Next
			GetShapefile = pGxDataset.Dataset
			
		End If
		Exit Function
ErrHandler: 
		
	End Function
	
	''' <summary>
	''' Opens sPathOut as a shapefile workspace and creates a simple feature class with a cloned
	''' copy of the source fields and the same shape field name. Errors are not handled here and
	''' reach the caller's handler.
	''' </summary>
	Public Function CreateNewShapefile(ByRef pInFeatureClass As IFeatureClass, ByRef sNewShapeFileName As String, ByRef sPathOut As String) As IFeatureClass
		'Erzeugt das neue, bereinigte Shapefile
		Dim pFeatureWorkspace As IFeatureWorkspace
		Dim pFields As IFields
		Dim pNewFeatureClass As IFeatureClass
		Dim pClone As IClone
		Dim pWSF As IWorkspaceFactory
		
		' - Workspace des Zielverzeichnisses öffnen
		pWSF = New ShapefileWorkspaceFactory
		pFeatureWorkspace = pWSF.OpenFromFile(sPathOut, 0)
		
		' - Neues Shapefile unter gleichen Spaltenstrukturkonzept wie altes erzeugen
		pClone = pInFeatureClass.Fields
		pFields = pClone.Clone
		pNewFeatureClass = pFeatureWorkspace.CreateFeatureClass(sNewShapeFileName, pFields, Nothing, Nothing, esriFeatureType.esriFTSimple, pInFeatureClass.ShapeFieldName, "")
		CreateNewShapefile = pNewFeatureClass
		
	End Function
	
	
	''' <summary>
	''' Copies values by index i into the buffer, which relies on the target having the same field
	''' order as the source, as the cloned fields in CreateNewShapefile give. Geometry, OID and
	''' non-editable fields are skipped, and the shape is set separately.
	''' </summary>
	Public Sub InsertFeature(ByRef pInsertFeatureCursor As IFeatureCursor, ByRef pInsertFeatureBuffer As IFeatureBuffer, ByRef pOrigFeature As IFeature, ByRef pGeometry As IGeometry)
		'adds which is give from dokument
		
		Dim i As Short
		Dim pField As IField
		
		'copy attributes
		Dim pFields As IFields
		pFields = pOrigFeature.Fields
		For i = 0 To pFields.FieldCount - 1
			pField = pFields.Field(i)
			If Not pField.Type = esriFieldType.esriFieldTypeGeometry And Not pField.Type = esriFieldType.esriFieldTypeOID And pField.Editable Then
				pInsertFeatureBuffer.Value(i) = pOrigFeature.Value(i)
			End If
		Next 
		
		' change Shape
		pInsertFeatureBuffer.Shape = pGeometry
		pInsertFeatureCursor.InsertFeature(pInsertFeatureBuffer)
	End Sub
	
	''' <summary>
	''' Runs after the flush, so each cloned index is added to a class that already holds all rows.
	''' </summary>
	Private Sub CreateIndexes(ByRef pInFeatureClass As IFeatureClass, ByRef pOutFeatureClass As IFeatureClass)
		Dim pClone As IClone
		Dim pIndexes As IIndexes
		Dim pOrigIndexes As IIndexes
		Dim pFields As IFields
		Dim pIndex As IIndex
		Dim i As Short
		
		' - Indices vom alten aufs neue Shapefile komplett übernehmen
		pClone = pInFeatureClass.Indexes
		pOrigIndexes = pClone.Clone
		For i = 0 To pOrigIndexes.IndexCount - 1
			pIndex = pOrigIndexes.Index(i)
			pFields = pIndex.Fields
			pOutFeatureClass.AddIndex(pIndex)
		Next 
	End Sub
	
	''' <summary>
	''' Gives an empty geometry matching the target class's shape type, used for rows that have no
	''' shape.
	''' </summary>
	Private Function CreateNewGeometry(ByRef pFeatureClass As IFeatureClass) As IGeometry
		Dim pOutGeometry As IGeometry
		
		Select Case pFeatureClass.ShapeType
			Case esriGeometryType.esriGeometryPoint
				pOutGeometry = New Point
			Case esriGeometryType.esriGeometryMultipoint
				pOutGeometry = New Multipoint
			Case esriGeometryType.esriGeometryPolyline
				pOutGeometry = New Polyline
			Case esriGeometryType.esriGeometryPolygon
				pOutGeometry = New Polygon
			Case Else
				pOutGeometry = Nothing
		End Select
		
		CreateNewGeometry = pOutGeometry
	End Function
End Module
