' Writes derived geometry values into attribute fields of ESRI feature classes: point coordinates,
' line midpoints, polygon label points and centroids, areas, perimeters and bounding-box corners,
' plus helpers that add a field and list distinct values. The coordinate routines share module
' state: AddFields must run first on the module-level fClass, because it stores the indexes of the
' two target fields in X_Pos and Y_Pos, which AddXY_Points, AddXY_Lines, AddXY_Zoom and
' AddXY_Polygons then write into. Each writer opens an update cursor limited to FID, Shape and its
' target fields, steps through the features, calls UpdateFeature on each, reports progress on
' MyForm's ProgressBar1 and lblStatus, and hands the cursor to ReleaseCOM in Finally. Errors are
' reported to the user through message boxes rather than thrown to the caller.
Option Strict Off
Option Explicit On
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Geodatabase
Module modFeatureManipulation

    ''' <summary>
    ''' Index in fClass of the first field created by AddFields; Short narrows the Integer that
    ''' FindField returns.
    ''' </summary>
    Public X_Pos As Short
    Public Y_Pos As Short
    ''' <summary>
    ''' Feature class shared by AddFields and the four AddXY routines; the caller must set it before
    ''' any of them runs.
    ''' </summary>
    Public fClass As IFeatureClass

    ''' <summary>
    ''' Replaces any existing field of either name with a fresh Double field, then records both
    ''' indexes in X_Pos and Y_Pos. Deleting before adding ensures the fields end up as Double even
    ''' if a same-named field of another type was there. Returns True only when both fields are
    ''' found afterwards.
    ''' </summary>
    Public Function AddFields(ByRef fieldName1 As String, ByRef fieldName2 As String) As Boolean
        '=========================================================
        ' This subroutine adds two double fields to the shapefile
        '=========================================================

        On Error GoTo errorMsg

        Dim fldEd As IFieldEdit
        Dim dblFld As IField

        ' A result of -1 means the field is absent, so nothing is deleted; FindField is called a
        ' second time inside the branch to get the index for Fields.Field.
        If fClass.FindField(fieldName1) <> -1 Then
            fClass.DeleteField(fClass.Fields.Field(fClass.FindField(fieldName1)))
        End If

        ' IFieldEdit is the writable view of the new Field, so the name and type are set through
        ' fldEd before the field is handed to AddField.
        dblFld = New Field
        fldEd = dblFld
        fldEd.Name = fieldName1
        fldEd.Type = esriFieldType.esriFieldTypeDouble
        fClass.AddField(dblFld)

        If fClass.FindField(fieldName2) <> -1 Then
            fClass.DeleteField(fClass.Fields.Field(fClass.FindField(fieldName2)))
        End If

        dblFld = New Field
        fldEd = dblFld
        fldEd.Name = fieldName2
        fldEd.Type = esriFieldType.esriFieldTypeDouble
        fClass.AddField(dblFld)

        ' The indexes are read only after both deletions and additions, because deleting a field
        ' can shift the positions of the fields after it.
        X_Pos = fClass.FindField(fieldName1)
        Y_Pos = fClass.FindField(fieldName2)
        ' When either index is -1, the empty Then branch falls through into errorMsg. The user
        ' then sees the message box and the function returns False, the same outcome as a raised
        ' error.
        If X_Pos = -1 Or Y_Pos = -1 Then

        Else
            Return (True)
        End If

errorMsg:
        MsgBox(Err.Description & vbCr & "AddXY was not completed.", MsgBoxStyle.Critical, "Could not add required fields")
        Return (False)
    End Function

    ''' <summary>
    ''' Copies each point's X and Y into the fields at X_Pos and Y_Pos. The SubFields list names
    ''' X_Coord and Y_Coord, so AddFields must have created fields with those names for the limited
    ''' cursor to carry them.
    ''' </summary>
    Public Sub AddXY_Points()
        Dim FeatCurCount As Integer
        Dim pFeat As IFeature
        Dim pCursor As IFeatureCursor = Nothing

        '=========================================================
        ' This adds the Point shapefile geographic coordinates to
        ' two previously created Double fields.
        '=========================================================

        Try
            Dim pQFilter As IQueryFilter = New QueryFilter
            Dim RecCount As Integer

            With pQFilter
                .SubFields = "FID, Shape, X_Coord, Y_Coord"
            End With

            ' Recycling is False, so each returned feature is its own object that can be changed
            ' and passed to UpdateFeature.
            pCursor = fClass.Update(pQFilter, False)

            pFeat = pCursor.NextFeature()
            ' RowCount uses the same filter, so it counts all rows. On a class with no features,
            ' the first NextFeature returns Nothing, this line throws, and the Catch branch shows
            ' the message without updating anything.
            RecCount = pFeat.Table.RowCount(pQFilter)

            MyForm.ProgressBar1.Minimum = 0
            MyForm.ProgressBar1.Maximum = RecCount

            FeatCurCount = 0

            MyForm.lblStatus.Text = "Punkt-Koordinaten werden ermittelt." & vbCr & "Bitte warten!"
            MyForm.lblStatus.Refresh()

            Do Until pFeat Is Nothing
                Dim pPoint As IPoint
                ' The assignment to IPoint expects point geometry; any other shape type raises an
                ' invalid cast, which ends the loop through Catch with no further rows processed.
                pPoint = pFeat.Shape
                FeatCurCount = FeatCurCount + 1
                MyForm.ProgressBar1.Value = FeatCurCount
                pFeat.Value(X_Pos) = pPoint.X
                pFeat.Value(Y_Pos) = pPoint.Y
                pCursor.UpdateFeature(pFeat)
                pFeat = pCursor.NextFeature()
            Loop

            ' Resetting the bar to 0 leaves it empty for the next run.
            MyForm.ProgressBar1.Value = 0

            ' Exit Sub inside Try still runs the Finally block, so the cursor is released.
            Exit Sub
        Catch ex As Exception
            MsgBox(Err.Description)
            MyForm.lblStatus.Text = ""
            MyForm.lblStatus.Refresh()
        Finally
            ' ReleaseCOM sits in Finally so that the update cursor's COM reference is let go on
            ' both the success path and the error path.
            If Not pCursor Is Nothing Then
                ReleaseCOM(pCursor)
                pCursor = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Writes each line's midpoint to the fields at X_Pos and Y_Pos; the SubFields list expects
    ''' those fields to be named Mid_X and Mid_Y.
    ''' </summary>
    Public Sub AddXY_Lines()
        '=========================================================
        ' This adds the Line shapefile Mid-Point geographic
        ' coordinates to two previously created Double fields.
        '=========================================================

        Dim pFeat As IFeature
        Dim pCursor As IFeatureCursor = Nothing

        Try
            Dim pQFilter As IQueryFilter = New QueryFilter
            Dim pCurve As ICurve
            ' One Point instance is reused for every feature. QueryPoint fills it in place, and
            ' its X and Y are copied into the row before the next feature overwrites them.
            Dim pMidPoint As IPoint = New Point
            With pQFilter
                .SubFields = "FID, Shape, Mid_X, Mid_Y"
            End With

            pCursor = fClass.Update(pQFilter, False)
            pFeat = pCursor.NextFeature()

            Dim RecCount As Integer
            RecCount = pFeat.Table.RowCount(pQFilter)

            MyForm.ProgressBar1.Minimum = 0
            MyForm.ProgressBar1.Maximum = RecCount

            Dim FeatCurCount As Integer
            FeatCurCount = 0

            MyForm.lblStatus.Text = "Linien-Mittelpunktkoordinaten werden ermittelt." & vbCr & "Bitte warten!"
            MyForm.lblStatus.Refresh()

            Do Until pFeat Is Nothing
                pCurve = pFeat.Shape
                FeatCurCount = FeatCurCount + 1
                MyForm.ProgressBar1.Value = FeatCurCount
                ' A distance of 0.5 with asRatio True means half of the curve's length, measured
                ' along the line rather than between its end points. For a polyline 200 units
                ' long, the point lies 100 units from the start even if the line bends.
                ' esriNoExtension keeps the point on the curve.
                pCurve.QueryPoint(esriSegmentExtension.esriNoExtension, 0.5, True, pMidPoint)
                pFeat.Value(X_Pos) = pMidPoint.X
                pFeat.Value(Y_Pos) = pMidPoint.Y
                pCursor.UpdateFeature(pFeat)
                pFeat = pCursor.NextFeature()
            Loop

            MyForm.ProgressBar1.Value = 0
        Catch ex As Exception
            MsgBox(Err.Description)
            MyForm.lblStatus.Text = ""
            MyForm.lblStatus.Refresh()
        Finally
            If Not pCursor Is Nothing Then
                ReleaseCOM(pCursor)
                pCursor = Nothing
            End If
        End Try


    End Sub

    ''' <summary>
    ''' Writes a label point for each polygon into the fields at X_Pos and Y_Pos, which the
    ''' SubFields list expects to be named Zoom_X and Zoom_Y.
    ''' </summary>
    Public Sub AddXY_Zoom()
        '=========================================================
        ' This adds the Polygon shapefile MID of ZOOM BOX geo-corners
        ' to two previously created Double fields.
        '=========================================================

        Dim pFeat As IFeature
        Dim pCursor As IFeatureCursor = Nothing

        Try

            Dim pQFilter As IQueryFilter = New QueryFilter
            With pQFilter
                .SubFields = "FID, Shape, Zoom_X, Zoom_Y"
            End With

            pCursor = fClass.Update(pQFilter, False)
            pFeat = pCursor.NextFeature()

            Dim pArea As IArea
            Dim RecCount As Integer

            ' Any exception from RowCount is swallowed here, leaving RecCount at 0. For an empty
            ' class pFeat is Nothing, so the failure ends here, the loop below is skipped and
            ' nothing is written.
            Try
                RecCount = pFeat.Table.RowCount(pQFilter)

                If Err.Number <> 0 Then
                    MsgBox(Err.Description)
                    Exit Sub
                End If
            Catch ex As Exception

            End Try

            MyForm.ProgressBar1.Minimum = 0
            MyForm.ProgressBar1.Maximum = RecCount

            Dim FeatCurCount As Integer
            FeatCurCount = 0

            MyForm.lblStatus.Text = "Polygon-Schwerpunktkoordinaten werden ermittelt." & vbCr & "Bitte warten!"
            MyForm.lblStatus.Refresh()

            Dim pCentroid As IPoint
            Dim pLabelPoint As IPoint

            pCentroid = New Point
            pLabelPoint = New Point

            Do Until pFeat Is Nothing
                pArea = pFeat.Shape
                FeatCurCount = FeatCurCount + 1
                MyForm.ProgressBar1.Value = FeatCurCount

                ' QueryLabelPoint fills pLabelPoint with a point inside the polygon, unlike a
                ' centroid, which can fall outside a concave or ring-shaped polygon.
                pArea.QueryLabelPoint(pLabelPoint)
                pFeat.Value(X_Pos) = pLabelPoint.X
                pFeat.Value(Y_Pos) = pLabelPoint.Y

                pCursor.UpdateFeature(pFeat)
                pFeat = pCursor.NextFeature()
            Loop

            MyForm.ProgressBar1.Value = 0

        Catch ex As Exception
            MsgBox(Err.Description)
            MyForm.lblStatus.Text = ""
            MyForm.lblStatus.Refresh()
        Finally
            If Not pCursor Is Nothing Then
                ReleaseCOM(pCursor)
                pCursor = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Writes each polygon's centroid, the center of gravity from IArea.Centroid, into the
    ''' Centroid_X and Centroid_Y fields at X_Pos and Y_Pos.
    ''' </summary>
    Public Sub AddXY_Polygons()
        '=========================================================
        ' This adds the Polygon shapefile Center-of-Gravity geo-coords
        ' to two previously created Double fields.
        '=========================================================

        Dim pFeat As IFeature
        Dim pCursor As IFeatureCursor = Nothing

        Try
            Dim pQFilter As IQueryFilter = New QueryFilter
            With pQFilter
                .SubFields = "FID, Shape, Centroid_X, Centroid_Y"
            End With

            pCursor = fClass.Update(pQFilter, False)
            pFeat = pCursor.NextFeature()

            Dim pCentroid As IPoint
            Dim pArea As IArea
            Dim RecCount As Integer
            RecCount = pFeat.Table.RowCount(pQFilter)

            MyForm.ProgressBar1.Minimum = 0
            MyForm.ProgressBar1.Maximum = RecCount

            Dim FeatCurCount As Integer
            FeatCurCount = 0

            MyForm.lblStatus.Text = "Polygon-Schwerpunktkoordinaten werden ermittelt." & vbCr & "Bitte warten!"
            MyForm.lblStatus.Refresh()

            Do Until pFeat Is Nothing
                pArea = pFeat.Shape
                FeatCurCount = FeatCurCount + 1
                MyForm.ProgressBar1.Value = FeatCurCount
                ' For an L-shaped or ring polygon this point can lie outside the shape, which is
                ' where it differs from the label point used by AddXY_Zoom.
                pCentroid = pArea.Centroid
                pFeat.Value(X_Pos) = pCentroid.X
                pFeat.Value(Y_Pos) = pCentroid.Y
                pCursor.UpdateFeature(pFeat)
                pFeat = pCursor.NextFeature()
            Loop

            MyForm.ProgressBar1.Value = 0

        Catch ex As Exception
            MsgBox(Err.Description)
            MyForm.lblStatus.Text = ""
            MyForm.lblStatus.Refresh()
        Finally
            If Not pCursor Is Nothing Then
                ReleaseCOM(pCursor)
                pCursor = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Adds an area field to pFeatureClass and fills it for every polygon. Option1 on MyForm
    ''' selects Area_qm, which holds the raw area in the data's square units; otherwise Area_ha
    ''' holds that area divided by 10,000. Returns True after all features are written, and False on
    ''' an existing field, a non-polygon feature or an error.
    ''' </summary>
    Public Function AddArea(ByRef pFeatureClass As IFeatureClass) As Boolean
        '=========================================================
        ' This subroutine adds a double field "Area" and computes
        ' polygon area.
        '=========================================================
        Dim pQFilter As IQueryFilter
        Dim pCursor As IFeatureCursor = Nothing
        Try
            Dim pFeat As IFeature

            ' Refuses to overwrite: if the field for the selected unit already exists, the
            ' function stops before adding anything. Both refusal branches set Option1 back to
            ' checked.
            If Not (pFeatureClass.FindField("Area_qm") = -1) And MyForm.Option1.Checked Then
                MsgBox("Flächenfeld 'Area_qm' existiert bereits! Bitte löschen vor Ausführen der Flächenerzeugung.")
                AddArea = False
                MyForm.lblStatus.Text = ""
                MyForm.lblStatus.Refresh()
                MyForm.Option1.Checked = True
                Exit Function
            End If

            If Not (pFeatureClass.FindField("Area_ha") = -1) And MyForm.Option2.Checked Then
                MsgBox("Flächenfeld 'Area_ha' existiert bereits! Bitte löschen vor Ausführen der Flächenerzeugung.")
                AddArea = False
                MyForm.lblStatus.Text = ""
                MyForm.lblStatus.Refresh()
                MyForm.Option1.Checked = True
                Exit Function
            End If


            If Not (pFeatureClass.FindField("Area_qm") = -1) And MyForm.Option2.Checked Then
            ElseIf Not (pFeatureClass.FindField("Area_ha") = -1) And MyForm.Option1.Checked Then

            End If


            Dim pArea As IArea
            Dim pField As IField
            Dim pFldEdit As IFieldEdit
            Dim pAreaIndex As Integer
            Dim FeatCount As Integer
            Dim RecCount As Integer

            If MyForm.Option1.Checked Then
                MyForm.lblStatus.Text = "Feld Area_qm wird angefügt." & vbCr & "Bitte warten!"
            Else
                MyForm.lblStatus.Text = "Feld Area_ha wird angefügt." & vbCr & "Bitte warten!"
            End If

            MyForm.lblStatus.Refresh()

            'Add the field to the shapefile
            pField = New Field
            pFldEdit = pField
            With pFldEdit
                If MyForm.Option1.Checked Then
                    .Name = "Area_qm"
                Else
                    .Name = "Area_ha"
                End If
                .Type = esriFieldType.esriFieldTypeDouble
                'Need to set the Precision, Length and Scale for DoubleTypes
                .Precision = 11
                .Length = 12
                .Scale = 3
            End With
            pFeatureClass.AddField(pField)

            'Find out the index of the Area field just created
            If MyForm.Option1.Checked Then
                pAreaIndex = pFeatureClass.FindField("Area_qm")
            Else
                pAreaIndex = pFeatureClass.FindField("Area_ha")
            End If

            'Calculate area and insert its value into the area field
            pQFilter = New QueryFilter
            If MyForm.Option1.Checked Then
                pQFilter.SubFields = "FID, Shape, Area_qm"
            Else
                pQFilter.SubFields = "FID, Shape, Area_ha"
            End If

            MyForm.lblStatus.Text = "Flächeninhalte werden berechnet." & vbCr & "Bitte warten!"
            MyForm.lblStatus.Refresh()

            pCursor = pFeatureClass.Update(pQFilter, False)
            pFeat = pCursor.NextFeature()
            RecCount = pFeat.Table.RowCount(pQFilter)

            ' Prepare ProgressBar
            MyForm.ProgressBar1.Minimum = 0
            MyForm.ProgressBar1.Maximum = RecCount


            Do Until pFeat Is Nothing
                ' Every feature is checked. The first non-polygon stops the run and returns False,
                ' after the features before it have already been passed to UpdateFeature.
                If pFeat.Shape.GeometryType = esriGeometryType.esriGeometryPolygon Then
                    FeatCount = FeatCount + 1
                    pArea = pFeat.Shape
                    If MyForm.Option1.Checked Then
                        pFeat.Value(pAreaIndex) = pArea.Area
                    Else
                        ' Dividing by 10,000 turns square metres into hectares when the data is in
                        ' metres: a polygon of 25,000 m² is stored as 2.5.
                        pFeat.Value(pAreaIndex) = pArea.Area / 10000
                    End If
                    'prepare statusbar
                    MyForm.ProgressBar1.Value = FeatCount

                    pCursor.UpdateFeature(pFeat)
                Else
                    MsgBox("Kein Polygon-Shape!")
                    AddArea = False
                    MyForm.lblStatus.Text = ""
                    MyForm.lblStatus.Refresh()
                    Exit Function
                End If
                pFeat = pCursor.NextFeature()
            Loop

            MyForm.ProgressBar1.Value = 0
            AddArea = True

        Catch ex As Exception
            MsgBox(Err.Description)
            AddArea = False
            Exit Function
        Finally
            If Not pCursor Is Nothing Then
                ReleaseCOM(pCursor)
                pCursor = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Adds a Perimeter field and fills it with the boundary length of every polygon. Returns False
    ''' when the field already exists, and stops at the first non-polygon feature.
    ''' </summary>
    Public Function AddPerimeter(ByRef pFeatureClass As IFeatureClass) As Boolean
        '=========================================================
        ' This subroutine adds a double field "Perimeter" and computes
        ' polygon perimeter.
        '=========================================================
        Dim pQFilter As IQueryFilter
        Dim pCursor As IFeatureCursor = Nothing
        Try
            Dim pFeat As IFeature

            If Not (pFeatureClass.FindField("Perimeter") = -1) Then
                MsgBox("Umfangfeld 'Perimeter' existiert bereits! Bitte löschen vor Ausführen der Felderzeugung.")
                AddPerimeter = False
                MyForm.lblStatus.Text = ""
                MyForm.lblStatus.Refresh()
                Exit Function
            End If

            Dim pCurve As ICurve
            Dim pField As IField
            Dim pFldEdit As IFieldEdit
            Dim pPerimeter As Double
            Dim pPerimeterIndex As Integer
            Dim FeatCount As Integer
            Dim RecCount As Integer

            MyForm.lblStatus.Text = "Feld Perimeter wird angefügt." & vbCr & "Bitte warten!"
            MyForm.lblStatus.Refresh()

            'Add the field to the shapefile
            pField = New Field
            pFldEdit = pField
            With pFldEdit
                .Name = "Perimeter"
                .Type = esriFieldType.esriFieldTypeDouble
                'Need to set the Precision, Length and Scale for DoubleTypes
                .Precision = 11
                .Length = 12
                .Scale = 3
            End With
            pFeatureClass.AddField(pField)

            'Find out the index of the Perimeter field just created
            pPerimeterIndex = pFeatureClass.FindField("Perimeter")

            'Calculate perimeter and insert its value into the perimeter field
            pQFilter = New QueryFilter
            pQFilter.SubFields = "FID, Shape, Perimeter"

            MyForm.lblStatus.Text = "Shape-Umfang wird berechnet." & vbCr & "Bitte warten!"
            MyForm.lblStatus.Refresh()

            pCursor = pFeatureClass.Update(pQFilter, False)
            pFeat = pCursor.NextFeature()
            RecCount = pFeat.Table.RowCount(pQFilter)

            ' Prepare ProgressBar
            MyForm.ProgressBar1.Minimum = 0
            MyForm.ProgressBar1.Maximum = RecCount

            Do Until pFeat Is Nothing
                If pFeat.Shape.GeometryType = esriGeometryType.esriGeometryPolygon Then
                    FeatCount = FeatCount + 1
                    pCurve = pFeat.Shape
                    ' For a polygon, ICurve.Length is the length of its boundary: a 100 by 50
                    ' rectangle gives 300.
                    pPerimeter = pCurve.Length
                    pFeat.Value(pPerimeterIndex) = pPerimeter
                    MyForm.ProgressBar1.Value = FeatCount

                    pCursor.UpdateFeature(pFeat)
                Else
                    MsgBox("Kein Polygon-Shape!")
                    AddPerimeter = False
                    MyForm.lblStatus.Text = ""
                    MyForm.lblStatus.Refresh()
                    Exit Function
                End If
                pFeat = pCursor.NextFeature()
            Loop

            MyForm.ProgressBar1.Value = 0
            AddPerimeter = True

        Catch ex As Exception
            MsgBox(Err.Description)
            AddPerimeter = False
            Exit Function
        Finally
            If Not pCursor Is Nothing Then
                ReleaseCOM(pCursor)
                pCursor = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Adds one field with the given name, alias, type, length, precision and scale to
    ''' pFeatureClass through its IClass interface. Returns False without changes when a field of
    ''' that name exists, and False after a message when any step raises an error.
    ''' </summary>
    Public Function addOneField(ByRef pFeatureClass As _
    IFeatureClass, ByRef sFieldName As String, ByRef _
    sAliasName As String, ByRef sFieldType As String, _
    ByRef sFieldLength As Integer, ByRef sPrecision As _
    Integer, ByRef sScale As Integer) As Boolean
        '=========================================================
        ' This method adds a field to the shapefile and returns
        ' True. If the field already exists, it does not add it
        ' again and returns False.
        '=========================================================

        ' Returns True if successful.
        On Error GoTo LocERR

        Dim pField As IField
        Dim pFieldEdit As IFieldEdit
        Dim iCount As Short
        Dim pClass As IClass
        Dim pFields As IFields
        Dim pFieldsEdit As IFieldsEdit
        iCount = pFeatureClass.FindField(sFieldName)

        If iCount > -1 Then
            MsgBox("Feld " & sFieldName & " existiert bereits.")
            Return False
        End If

        pClass = pFeatureClass
        pFields = New Fields
        pFieldsEdit = pFields
        ' Create a new field.
        pField = New Field
        pFieldEdit = pField
        With pFieldEdit
            .Name = sFieldName
            .AliasName = sAliasName
            ' sFieldType is text that CShort converts to the numeric value of the field type
            ' enumeration. Text that is not a number raises an error, which jumps to LocERR.
            .Type = CShort(sFieldType)
            .Length = sFieldLength
            .Precision = sPrecision
            .Scale = sScale
        End With

        pClass.AddField(pField)
        addOneField = True
        ' Jumping past LocERR keeps a successful call from overwriting the True result; both paths
        ' meet at LocEXIT.
        GoTo LocEXIT

LocERR:
        MsgBox(Err.Description)
        addOneField = False

LocEXIT:
        pClass = Nothing
    End Function

    ''' <summary>
    ''' Writes each distinct value of sFieldName in pTable to the debug output, using a query
    ''' definition evaluated by the table's own workspace. Does nothing when the field does not
    ''' exist.
    ''' </summary>
    Public Sub ShowUniqueValues(ByRef pTable As ITable, ByRef sFieldName As String)
        '=========================================================
        ' This subroutine shows unique values in a given table.
        ' The table can be be any table, feature or standalone data table.
        '=========================================================
        Dim pDS As IDataset
        Dim pWS As IFeatureWorkspace
        Dim pQD As IQueryDef
        Dim pCur As ICursor
        Dim pRow As IRow

        If pTable.FindField(sFieldName) = -1 Then Exit Sub

        pDS = pTable
        pWS = pDS.Workspace
        pQD = pWS.CreateQueryDef
        With pQD
            ' The dataset name serves as the table name in the query. DISTINCT in SubFields makes
            ' the workspace return one row per value, which is read back as column 0.
            .Tables = pDS.Name
            .SubFields = "DISTINCT(" & sFieldName & ")"
            pCur = .Evaluate
        End With
        pRow = pCur.NextRow
        Do While Not (pRow Is Nothing)
            Debug.WriteLine(pRow.Value(0))
            pRow = pCur.NextRow
        Loop
        ReleaseCOM(pCur)

    End Sub

    ''' <summary>
    ''' Stores each feature's envelope corners in its XMIN, YMIN, XMAX and YMAX fields, which must
    ''' already exist. Returns False with a message when the class holds no features or an error
    ''' occurs, and True after all features are written.
    ''' </summary>
    Public Function GetEinbettrechteck(ByRef pFeatureClass As IFeatureClass) As Boolean

        Dim pCursor As IFeatureCursor = Nothing
        Dim pQFilter As IQueryFilter
        Dim pFeat As IFeature

        Try

            pQFilter = New QueryFilter
            With pQFilter
                .SubFields = "FID, Shape, XMIN, YMIN, XMAX, YMAX"
            End With
            pCursor = pFeatureClass.Update(pQFilter, False)
            pFeat = pCursor.NextFeature()
            Dim RecCount As Integer
            ' FeatureCount is taken from the class rather than from the first feature, so an empty
            ' class is reported here instead of failing on a Nothing feature.
            RecCount = pFeatureClass.FeatureCount(pQFilter)

            If RecCount = 0 Then
                MsgBox("Shapefile enthält keine Datensätze")
                Return False

            End If

            MyForm.ProgressBar1.Minimum = 0
            MyForm.ProgressBar1.Maximum = RecCount

            Dim FeatCurCount As Integer
            FeatCurCount = 0


            Do Until pFeat Is Nothing
                With pFeat
                    FeatCurCount = FeatCurCount + 1
                    MyForm.ProgressBar1.Value = FeatCurCount

                    ' FindField runs for each feature; a missing field gives -1, the assignment
                    ' raises an error, and Catch returns False. Extent is the envelope of the
                    ' feature's shape: for a triangle with corners (0,0), (4,0) and (2,3), the
                    ' four fields receive 0, 0, 4 and 3.
                    .Value(.Fields.FindField("XMIN")) = .Extent.XMin
                    .Value(.Fields.FindField("YMIN")) = .Extent.YMin
                    .Value(.Fields.FindField("XMAX")) = .Extent.XMax
                    .Value(.Fields.FindField("YMAX")) = .Extent.YMax
                End With
                pCursor.UpdateFeature(pFeat)
                pFeat = pCursor.NextFeature()
            Loop

            MyForm.ProgressBar1.Value = 0

            Return True

        Catch ex As Exception

            MsgBox(Err.Description)
            Return False

        Finally

            ' Finally also runs on the early return for an empty class, so the cursor is released
            ' on each path out of the function.
            pFeat = Nothing
            If Not pCursor Is Nothing Then
                ReleaseCOM(pCursor)
                pCursor = Nothing
            End If
            pQFilter = Nothing

        End Try
    End Function

End Module
