' Wraps ArcObjects calls for shapefile data: opening shapefile workspaces and feature classes;
' checking, adding, copying, renaming and deleting fields; and creating, finding and deleting
' attribute and spatial indexes. Callers first get an IFeatureClass from OpenFeatureClass or a
' workspace from openShapeFileWorkspace. They then pass it to the field and index helpers, each of
' which casts it to IClass, ITable, ISchemaLock or IClassSchemaEdit as it needs. Most helpers show
' a message box on failure and then return Nothing, False, 0 or -1; sbRenameField lets exceptions
' reach the caller. The shared state is the two module fields used by ShortPathName and the
' progress bar on MyForm that copyFieldValues drives.
#Region "Imports"
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.DataSourcesFile
Imports System.Runtime.InteropServices

Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.CatalogUI
#End Region

Module modShapefile

    ''' <summary>
    ''' Scratch state for ShortPathName only; every call overwrites both fields.
    ''' </summary>
    Private longueur As Integer
    Private shortPath As String

    'Declarations API
    Declare Function GetShortPathName Lib "kernel32" Alias "GetShortPathNameA" (ByVal lpszLongPath As String, ByVal lpszShortPath As String, ByVal cchBuffer As Integer) As Integer

    'Function publique retournant le Path Windows 8.3
    Function ShortPathName(ByRef Path As String) As String

        ' A 255-character buffer filled with spaces receives the short path; its length is passed
        ' as the buffer size.
        shortPath = Space(255)
        ' The API returns the number of characters written, or 0 on failure, so a path that cannot
        ' be resolved yields an empty result below.
        longueur = GetShortPathName(Path, shortPath, Len(shortPath))
        ' Cutting the buffer at the returned length drops the unused trailing spaces, for example
        ' a 24-character short path leaves the first 24 characters.
        ShortPathName = Left(shortPath, longueur)

    End Function

    ''' <summary>
    ''' Builds a name object chain (workspace name, then feature class name) and opens it, so
    ''' strWorkspace is the folder and strFeatureClass the shapefile name within it.
    ''' </summary>
    Public Function OpenFeatureClass(ByRef strWorkspace As String, ByRef strFeatureClass As String) As IFeatureClass

        On Error GoTo L0

        Dim pWSName As IWorkspaceName
        pWSName = New WorkspaceName
        pWSName.PathName = strWorkspace
        ' The ProgID selects the shapefile workspace factory, so the folder is opened as shapefile
        ' data when Open runs.
        pWSName.WorkspaceFactoryProgID = "esriDataSourcesFile.shapefileworkspacefactory.1"

        Dim pNam As IDatasetName
        pNam = New FeatureClassName
        pNam.Name = strFeatureClass
        pNam.WorkspaceName = pWSName

        Dim pName As IName
        pName = pNam

        ' Opening the IName resolves the workspace and the dataset in one step; any failure jumps
        ' to the handler.
        OpenFeatureClass = pName.Open


        Exit Function

L0:

        ' On failure the error text is shown and Nothing is returned, so callers must test the
        ' result before using it.
        MsgBox(Err.Description)
        OpenFeatureClass = Nothing

    End Function


    ''' <summary>
    ''' The result depends only on the feature class fields; FindField gives -1 for a missing name,
    ''' which maps to False.
    ''' </summary>
    Public Function FindField(ByRef sFieldName As String, ByRef sFeatClass As IFeatureClass, ByRef aoiSHPWsp As IWorkspace) As Boolean


        Dim pClass As IClass
        Dim pFields As IFields


        pClass = sFeatClass
        pFields = pClass.Fields

        If pFields.FindField(sFieldName) > -1 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns 1 when the field was deleted, 0 when no field has that name, and -1 when the delete
    ''' raised an exception.
    ''' </summary>
    Public Function sbDeleteField(ByRef sFeatClass As IFeatureClass, ByRef sFieldName As String) As Integer

        ' Löscht aus einem Feature Class das Feld sFieldName.
        ' nach dem Löschvorgang muss das Arc-Dokument gespeichert werden,
        ' sonst bekommt das geänderte Dokument unter derselben Bezeichnung
        ' noch nicht den Status des Schemalocks
        Dim pField As IField
        Dim pFields As IFields
        Dim pClass As IClass
        Dim lIndex As Integer

        Try
            pClass = sFeatClass
            pFields = pClass.Fields
            lIndex = pFields.FindField(sFieldName)
            If lIndex > -1 Then
                ' The name is looked up a second time here, which yields the same position as
                ' lIndex.
                pField = pFields.Field(pFields.FindField(sFieldName))
                pClass.DeleteField(pField)
                sbDeleteField = 1

            Else
                MsgBox("Zu löschendes Feld " & sFieldName & " existiert nicht.")
                sbDeleteField = 0

            End If
        Catch ex As Exception
            ' Only this one error number gets the lock message; every other exception gets the
            ' generic message, and both paths return -1.
            If Err.Number = -2147220970 Then
                MsgBox("Unable to obtain exclusive database lock", MsgBoxStyle.Exclamation, "Database Lock Error")
                sbDeleteField = -1
            Else
                MsgBox("Unknown error getting schema lock", MsgBoxStyle.Exclamation, "Database Error")
                sbDeleteField = -1
            End If
        End Try

    End Function

    ''' <summary>
    ''' Reads the current schema locks of the feature class through ISchemaLock and reports one of
    ''' them as shared or exclusive in a message box.
    ''' </summary>
    Public Sub CheckSchemaLocks(ByVal sFeatClass As IFeatureClass)

        Dim strTemp As String
        Dim enumDataset As IEnumDataset
        Dim Dataset As IDataset = Nothing
        Dim pFWS As IFeatureWorkspace
        Dim pFeatClass As IFeatureClassContainer = Nothing
        Dim pEnumFeatCls As IEnumFeatureClass = Nothing
        Dim pEnumSchemaLockInfo As IEnumSchemaLockInfo = Nothing
        Dim pSchemaLockInfo As ISchemaLockInfo = Nothing
        Dim pFeatureClass As IDataset = Nothing
        Dim pObjClass As IObjectClass
        Dim nbFields As Integer
        Dim indexField As Integer
        Dim pSchemaLock As ISchemaLock = Nothing

        pFeatureClass = sFeatClass
        pSchemaLock = pFeatureClass
        ' GetCurrentSchemaLocks fills the enumeration passed by reference; Reset then starts
        ' reading from its first entry.
        pSchemaLock.GetCurrentSchemaLocks(pEnumSchemaLockInfo)

        pEnumSchemaLockInfo.Reset()
        pSchemaLockInfo = pEnumSchemaLockInfo.Next

        ' The first Next result is replaced by this second call, so the message concerns the
        ' second entry, and nothing is shown when there are fewer than two.
        pSchemaLockInfo = pEnumSchemaLockInfo.Next

        If Not pSchemaLockInfo Is Nothing Then
            If pSchemaLockInfo.SchemaLockType = esriSchemaLock.esriSharedSchemaLock Then
                MsgBox(pFeatureClass.Name & " has a shared schema lock")
            Else
                MsgBox(pFeatureClass.Name & " has an exclusive schema lock")
            End If
        End If

        pFeatureClass = Nothing
        Dataset = Nothing
        pFeatClass = Nothing
        pEnumFeatCls = Nothing


    End Sub

    ''' <summary>
    ''' Needs exclusive schema access; if the lock cannot be raised, the exception reaches the
    ''' caller before any edit is attempted.
    ''' </summary>
    Public Function sbRenameField(ByRef sFeatClass As IFeatureClass, ByRef sFieldnameTo As String, ByRef sFieldNameFrom As String) As Boolean

        Dim pTable As ITable
        Dim pObjClass As IObjectClass
        Dim pClassSchemaEdit As IClassSchemaEdit
        Dim pSchemaLock As ISchemaLock

        pTable = sFeatClass
        pObjClass = pTable
        pClassSchemaEdit = pObjClass
        pSchemaLock = pObjClass
        ' The exclusive lock is taken before the schema edits and lowered back to shared
        ' afterwards, also when an exception reaches the caller.
        pSchemaLock.ChangeSchemaLock(esriSchemaLock.esriExclusiveSchemaLock)
        Try

            ' The class is registered as an object class with OBJECTID as its object ID field
            ' before the field is changed.
            pClassSchemaEdit.RegisterAsObjectClass("OBJECTID", "")

            ' AlterFieldModelName sets sFieldnameTo as the model name of the field sFieldNameFrom;
            ' the result becomes True only when both calls succeed.
            pClassSchemaEdit.AlterFieldModelName(sFieldNameFrom, sFieldnameTo)
            sbRenameField = True

        Finally
            pSchemaLock.ChangeSchemaLock(esriSchemaLock.esriSharedSchemaLock)
        End Try

    End Function

    ''' <summary>
    ''' Copies every row's value from one field into another in the same table through an update
    ''' cursor, and moves the MyForm progress bar along.
    ''' </summary>
    Public Function copyFieldValues(ByRef iFeatClass As IFeatureClass, ByRef sFieldNameFrom As String, ByRef sFieldnameTo As String) As Boolean

        Dim pTable As ITable
        Dim pFilter As IQueryFilter
        Dim pCursor As ICursor
        Dim pRowBuffer As IRowBuffer
        Dim i, idFrom, idTo As Integer
        Dim ipbCount As Integer

        On Error GoTo L0

        pTable = iFeatClass
        pFilter = New QueryFilter
        ' Restricting SubFields to the two fields limits what each fetched row carries; the same
        ' filter sets both the row count and the cursor.
        pFilter.SubFields = sFieldNameFrom & "," & sFieldnameTo
        ' The row count becomes the progress bar maximum, so the counter never passes it as long
        ' as the rows do not change between the count and the cursor.
        ipbCount = pTable.RowCount(pFilter)
        pCursor = pTable.Update(pFilter, False)
        pRowBuffer = pCursor.NextRow

        ' Field positions are taken from the first row buffer; with no rows, pRowBuffer is Nothing
        ' and this line raises an error, so the function returns False.
        idTo = pRowBuffer.Fields.FindField(sFieldnameTo)
        idFrom = pRowBuffer.Fields.FindField(sFieldNameFrom)

        MyForm.ProgressBar1.Minimum = 0
        MyForm.ProgressBar1.Maximum = ipbCount
        Do While Not pRowBuffer Is Nothing
            With pRowBuffer
                i = i + 1
                MyForm.ProgressBar1.Value = i
                ' A plain value copy; a type mismatch between the two fields raises an error and
                ' stops the loop, leaving the rows already written updated.
                .Value(idTo) = .Value(idFrom)
            End With
            ' UpdateRow writes the changed buffer back before the cursor moves on.
            pCursor.UpdateRow(pRowBuffer)
            pRowBuffer = pCursor.NextRow
        Loop

        MyForm.ProgressBar1.Value = 0

        copyFieldValues = True
        GoTo L1

' Errors show their text and return False; both outcomes continue to the release of the cursor and
' filter references.
L0:
        MsgBox(Err.Description)
        copyFieldValues = False

L1:
        pRowBuffer = Nothing
        pCursor = Nothing
        pFilter = Nothing
        pTable = Nothing

    End Function

    ''' <summary>
    ''' sFieldType must be a numeric string holding an esriFieldType value, because it is converted
    ''' with CShort.
    ''' </summary>
    Public Sub addNewField(ByRef pFeatureClass As IFeatureClass, ByRef sFieldName As String, ByRef sFieldType As String, ByRef sFieldLength As Integer, ByRef sAliasName As String, ByRef sPrecision As Integer)

        Dim sIndex As Short
        Dim pFieldEdit As IFieldEdit

        On Error GoTo L0

        sIndex = pFeatureClass.FindField(sFieldName)

        ' An existing field with the same name stops the routine after a message, with no change
        ' to the schema.
        If sIndex > -1 Then
            MsgBox("Feld " & sFieldName & " existiert bereits.")
            Exit Sub
        End If

        pFieldEdit = New Field
        pFieldEdit.Name = sFieldName
        pFieldEdit.Type = CShort(sFieldType)
        pFieldEdit.Length = sFieldLength
        ' A non-empty alias gives a non-zero length, which counts as True; an empty alias leaves
        ' the default alias.
        If Len(sAliasName) Then
            pFieldEdit.AliasName = sAliasName
        End If
        pFieldEdit.Precision = sPrecision

        ' AddField on the feature class applies the field to the shapefile schema at once; errors
        ' such as a schema lock go to the handler.
        pFeatureClass.AddField(pFieldEdit)

        sIndex = pFeatureClass.FindField(sFieldName)
        If sIndex < 0 Then Exit Sub

        Exit Sub

L0:
        MsgBox(Err.Description)

    End Sub

    ''' <summary>
    ''' Location is the folder that holds the shapefiles; the result is Nothing when opening fails.
    ''' </summary>
    Public Function openShapeFileWorkspace(ByRef Location As String) As IWorkspace
        Dim pWorkspaceFactory As IWorkspaceFactory
        Dim pWorkspace As IWorkspace



        Try
            Dim varFeatureWks As String

            openShapeFileWorkspace = Nothing

            pWorkspaceFactory = New ShapefileWorkspaceFactory
            ' The second argument is the window handle for any dialog the factory may show; 0
            ' passes no parent window.
            pWorkspace = pWorkspaceFactory.OpenFromFile(Location, 0)
            openShapeFileWorkspace = pWorkspace

        Catch COMex As COMException
            MsgBox(COMex.ToString, MsgBoxStyle.Information, "openShapeFileWorkspace")
            openShapeFileWorkspace = Nothing
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Information, "openShapeFileWorkspace")
            openShapeFileWorkspace = Nothing
        End Try




    End Function

    ''' <summary>
    ''' Builds a one-field, non-unique attribute index on strFieldName and names the index after the
    ''' field.
    ''' </summary>
    Public Sub AddSpatialIndex(ByRef pFeatureClass As IFeatureClass, ByRef strFieldName As String)
        ' Erzeugt in einer bereits vorgefundenen, jedoch ohne Index versehenen Shapedatei einen Index über die Fläche/Länge.

        Dim iFieldID As Integer

        Dim pIFields As IFields
        Dim pIFieldsEdit As IFieldsEdit
        Dim pIField As IField

        Dim pIndex As IIndex
        Dim pIndexEdit As IIndexEdit

        On Error GoTo L0

        ' A fresh Fields collection with exactly one slot holds the field the index covers.
        pIFields = New Fields
        pIFieldsEdit = pIFields
        pIFieldsEdit.FieldCount = 1

        iFieldID = pFeatureClass.FindField(strFieldName)
        If iFieldID = -1 Then
            MsgBox("Feld " & strFieldName & " existiert nicht.")
            Exit Sub
        Else
            pIField = pFeatureClass.Fields.Field(iFieldID)
            ' The feature class's own field object is placed in slot 0, so the index refers to an
            ' existing column.
            pIFieldsEdit.Field(0) = pIField
        End If
        pIndex = New Index
        pIndexEdit = pIndex
        With pIndexEdit
            .Fields = pIFields
            .IsAscending = False
            .IsUnique = False
            .Name = strFieldName
        End With
        ' AddIndex fails when the index cannot be built, for example when an index with that name
        ' already exists; the error text is then shown.
        pFeatureClass.AddIndex(pIndex)

        Exit Sub

L0:
        MsgBox(Err.Description)

    End Sub

    ''' <summary>
    ''' Same index as AddSpatialIndex, but the field list is filled with AddField; returns True on
    ''' success and False on any exception.
    ''' </summary>
    Public Function CreateNewIndex(ByRef pInFeatureClass As IFeatureClass, ByRef sFieldName As String) As Boolean
        Dim pField As IField
        Dim pFields As IFields
        Dim pFieldsEdit As IFieldsEdit
        Dim pIndex As IIndex
        Dim pIndexEdit As IIndexEdit
        Dim pTable As ITable

        Try
            pTable = pInFeatureClass
            ' A missing field name makes FindField return -1 and Field(-1) throw, which reaches
            ' the catch blocks and returns False.
            pField = pTable.Fields.Field(pTable.FindField(sFieldName))

            pFields = New Fields

            pFieldsEdit = pFields
            pFieldsEdit.AddField(pField)

            pIndex = New Index
            pIndexEdit = pIndex
            With pIndexEdit
                .Fields = pFields
                .IsAscending = False
                .IsUnique = False
                .Name = sFieldName
            End With

            pTable.AddIndex(pIndex)
            CreateNewIndex = True

        Catch COMex As COMException
            MessageBox.Show(COMex.ToString, "Warnung", MessageBoxButtons.OK, MessageBoxIcon.Error)
            CreateNewIndex = False
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Warnung", MessageBoxButtons.OK, MessageBoxIcon.Error)
            CreateNewIndex = False
        Finally

        End Try


    End Function


    ''' <summary>
    ''' Deletes every index that covers a field named exactly sFieldName; returns 1 if at least one
    ''' match was found, 0 if none, and -1 on an exception.
    ''' </summary>
    Public Function DeleteSingleIndex(ByRef pFeatureClass As IFeatureClass, ByRef sFieldName As String) As Integer

        Dim pIIndex As IIndex
        Dim pIIndexes As IIndexes
        Dim pITable As ITable
        Dim pIField As IField
        Dim i As Integer

        Try
            pITable = pFeatureClass
            pIIndexes = pITable.Indexes
            i = 0

            For idxIndex As Integer = 0 To pIIndexes.IndexCount - 1
                pIIndex = pIIndexes.Index(idxIndex)
                For idxField As Integer = 0 To pIIndex.Fields.FieldCount - 1
                    pIField = pIIndex.Fields.Field(idxField)
                    ' An empty field name matches nothing, so no index is deleted and the result
                    ' is 0.
                    If Len(sFieldName) > 0 Then
                        ' The comparison is case-sensitive, so a field stored as "Name" does not
                        ' match "NAME".
                        If pIField.Name = sFieldName Then
                            i = i + 1
                            pITable.DeleteIndex(pIIndex)
                        End If
                    End If
                Next
            Next

            If i > 0 Then
                DeleteSingleIndex = 1
            Else
                DeleteSingleIndex = 0
            End If




        Catch COMex As COMException
            MessageBox.Show(COMex.ToString, "Warnung", MessageBoxButtons.OK, MessageBoxIcon.Error)
            DeleteSingleIndex = -1
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Warnung", MessageBoxButtons.OK, MessageBoxIcon.Error)
            DeleteSingleIndex = -1
        Finally

        End Try

    End Function
    ''' <summary>
    ''' Only indexes on the given field whose own name is exactly "Shape" are deleted; other indexes
    ''' on that field stay.
    ''' </summary>
    Public Function DeleteSingleIndexNew(ByVal featureClass As IFeatureClass, ByVal nameOfField As String) As Integer

        '   nameOfField : Feldname für den Index
        '   @return 0 => Field hat keinen Index
        '   @return 1 => Index wurde entfernt

        Dim countOfFound As Integer
        Dim iiIndex As IIndex

        Dim iIndexes As IIndexes = featureClass.Indexes

        countOfFound = 0


        Try
            ' FindIndexesByFieldName returns every index that covers the named field, and the loop
            ' below walks them until Next gives Nothing.
            Dim pEIndex As IEnumIndex = iIndexes.FindIndexesByFieldName(nameOfField)

            iiIndex = pEIndex.Next()
            While Not iiIndex Is Nothing

                ' The test is on the index name rather than the field name, and is case-sensitive.
                If iiIndex.Name = "Shape" Then
                    featureClass.DeleteIndex(iiIndex)
                    countOfFound = 1
                End If
                iiIndex = pEIndex.Next()

            End While
        Catch COMex As COMException
            MessageBox.Show(COMex.ToString, "Warnung", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Warnung", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        Finally

        End Try
        Return countOfFound
    End Function

    ''' <summary>
    ''' Removes every index that does not cover a field named SHAPE in any letter case, which keeps
    ''' the spatial index; returns True on success and False after a message on failure.
    ''' </summary>
    Public Function DeleteIndexes(ByRef pTable As ITable) As Boolean
        Dim pFields As IFields
        Dim pIndexes As IIndexes
        Dim pIndex As IIndex
        Dim pField As IField
        Dim j As String = ""
        Dim Count As Integer = 0

        On Error GoTo L0
        pIndexes = pTable.Indexes
        ' The loop runs from the last position down, so a deletion cannot shift any position still
        ' to be visited if the collection reindexes.
        For i As Integer = pIndexes.IndexCount - 1 To 0 Step -1
            pIndex = pIndexes.Index(i)
            Count = 0
            For ii As Integer = 0 To pIndex.Fields.FieldCount - 1
                j = pIndex.Fields.Field(ii).Name.ToUpper
                If j = "SHAPE" Then
                    Count = Count + 1
                End If
            Next
            ' Count stays 0 only when none of the index's fields is SHAPE, so any index that
            ' includes the shape field, even alongside other fields, is kept.
            If Count = 0 Then
                pTable.DeleteIndex(pIndex)
            End If
        Next

        DeleteIndexes = True
        Exit Function

L0:
        MsgBox(Err.Description)


    End Function

    ''' <summary>
    ''' Returns True when an index whose name equals sFieldName, ignoring case, covers at least one
    ''' field that is neither geometry nor object ID; on an exception it shows the error and returns
    ''' False.
    ''' </summary>
    Public Function CheckforAttributeIndex(ByRef pFeatureClass As IFeatureClass, ByRef sFieldName As String) As Boolean

        Dim pIIndex As IIndex
        Dim pIIndexes As IIndexes
        Dim pITable As ITable
        Dim pIField As IField
        Dim i As Integer
        Dim m As Integer
        Dim idxField As Integer

        Try
            pITable = pFeatureClass
            pIIndexes = pITable.Indexes
            i = 0

            For m = 0 To pIIndexes.IndexCount - 1
                pIIndex = pIIndexes.Index(m)
                For idxField = 0 To pIIndex.Fields.FieldCount - 1
                    pIField = pIIndex.Fields.Field(idxField)
                    If Not (pIField.Type = esriFieldType.esriFieldTypeGeometry) And Not (pIField.Type = esriFieldType.esriFieldTypeOID) Then
                        ' The match is on the index name, not the field name, so an index on this
                        ' field under another name is not counted.
                        If UCase(pIIndex.Name) = UCase(sFieldName) Then
                            i = i + 1
                        End If
                    End If
                Next
            Next

            If i > 0 Then
                CheckforAttributeIndex = True
            Else
                CheckforAttributeIndex = False
            End If




        Catch COMex As COMException
            MessageBox.Show(COMex.ToString, "Warnung", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Warnung", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Returns 1 when any index covers the field named "Shape", 0 when none does, and -1 on an
    ''' exception.
    ''' </summary>
    Public Function CheckforSpatialIndex(ByRef pFeatureClass As IFeatureClass) As Integer

        Dim pITable As ITable
        Dim pIField As IField
        Dim pIIndex As IIndex
        Dim pIIndexes As IIndexes
        Dim pEIndex As IEnumIndex

        Try
            pITable = pFeatureClass
            ' Without a "Shape" field, FindField returns -1 and Field(-1) throws, which leads to
            ' the -1 result.
            pIField = pITable.Fields.Field(pITable.Fields.FindField("Shape"))
            pIIndexes = pITable.Indexes

            pEIndex = pIIndexes.FindIndexesByFieldName(pIField.Name)

            pIIndex = pEIndex.Next()

            If pIIndex Is Nothing Then
                CheckforSpatialIndex = 0
            Else
                CheckforSpatialIndex = 1
            End If

        Catch COMex As COMException
            MsgBox(COMex.ToString, MsgBoxStyle.Information, "CheckforSpatialIndex")
            CheckforSpatialIndex = -1

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Information, "CheckforSpatialIndex")
            CheckforSpatialIndex = -1

        End Try


    End Function

    ''' <summary>
    ''' Returns the result of DeleteSingleIndexNew when an index on "Shape" exists, or -1 on an
    ''' exception.
    ''' </summary>
    Public Function DeleteSpatialIndex(ByRef pFeatureClass As IFeatureClass) As Integer

        Dim pIITable As ITable
        Dim pIIndexes As IIndexes
        Dim pIIndex As IIndex
        Dim r As Integer

        r = -1

        Try

            pIIndexes = pFeatureClass.Indexes

            ' Only the first index on the "Shape" field is used, to decide whether a spatial index
            ' exists at all.
            pIIndex = pIIndexes.FindIndexesByFieldName("Shape").Next

            ' When no such index exists, a message asks for it to be rebuilt, and the result stays
            ' the default value 0 because r is never assigned to the result.
            If pIIndex Is Nothing Then
                MsgBox("Shapefile hat keinen Spatial Index. Bitte neu erzeugen!")
            Else
                Debug.WriteLine(pFeatureClass.AliasName)
                ' The delete goes through ShapeFieldName, and DeleteSingleIndexNew then removes
                ' only indexes named exactly "Shape".
                r = DeleteSingleIndexNew(pFeatureClass, pFeatureClass.ShapeFieldName)
                DeleteSpatialIndex = r
            End If


        Catch COMex As COMException
            MessageBox.Show(COMex.ToString, "Warnung", MessageBoxButtons.OK, MessageBoxIcon.Error)
            DeleteSpatialIndex = -1
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Warnung", MessageBoxButtons.OK, MessageBoxIcon.Error)
            DeleteSpatialIndex = -1
        Finally


        End Try

    End Function

    ''' <summary>
    ''' Walks all indexes and writes to the debug output the name of each indexed field that is
    ''' neither geometry nor object ID.
    ''' </summary>
    Friend Function IsIndexSpatial(ByVal pFeatureClass As IFeatureClass) As Boolean
        Dim pITable As ITable
        Dim pIFields As IFields
        Dim pIIndex As IIndex
        Dim pIIndexes As IIndexes
        Dim pIField As IField
        Dim J As String
        Dim countField As Integer

        pITable = pFeatureClass
        pIIndexes = pITable.Indexes
        J = ""
        countField = 0
        ' The order of the walk only affects the order of the debug output; no index is changed.
        For i As Integer = pIIndexes.IndexCount - 1 To 0 Step -1
            pIIndex = pIIndexes.Index(i)
            pIFields = pIIndex.Fields
            For ii As Integer = 0 To pIFields.FieldCount - 1
                If Not (pIFields.Field(ii).Type = esriFieldType.esriFieldTypeGeometry) And Not (pIFields.Field(ii).Type = esriFieldType.esriFieldTypeOID) Then
                    pIField = pIFields.Field(ii)
                    System.Diagnostics.Debug.Print(pIField.Name)
                    countField = countField + 1
                End If
            Next
        Next

    End Function

End Module
