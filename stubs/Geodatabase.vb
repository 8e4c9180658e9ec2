' Stand-in for ArcObjects' ESRI.ArcGIS.Geodatabase over shapefiles. The .shp/.shx/.dbf are read and
' written by NetTopologySuite.IO.Esri.Shapefile; every change is written back to disk at once.
' Attribute and spatial index definitions are kept in a sidecar file "<name>.sfeidx" beside the .shp
' (one line an index: its name, then its field names, tab-separated), since ESRI's own index files
' are closed formats.
Imports System.Globalization
Imports System.IO
Imports System.Linq
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geometry
Imports NetTopologySuite.IO.Esri
Imports NetTopologySuite.IO.Esri.Dbf
Imports NetTopologySuite.IO.Esri.Dbf.Fields
Imports NetTopologySuite.IO.Esri.Shapefiles.Readers
Imports NetTopologySuite.IO.Esri.Shapefiles.Writers
Imports NtsShapeType = NetTopologySuite.IO.Esri.ShapeType

Namespace ESRI.ArcGIS.Geodatabase

    Public Enum esriFieldType
        esriFieldTypeSmallInteger = 0
        esriFieldTypeInteger = 1
        esriFieldTypeSingle = 2
        esriFieldTypeDouble = 3
        esriFieldTypeString = 4
        esriFieldTypeDate = 5
        esriFieldTypeOID = 6
        esriFieldTypeGeometry = 7
        esriFieldTypeBlob = 8
        esriFieldTypeRaster = 9
    End Enum

    Public Enum esriFeatureType
        esriFTSimple = 1
    End Enum

    Public Enum esriSchemaLock
        esriSharedSchemaLock = 1
        esriExclusiveSchemaLock = 2
    End Enum

#Region "Interfaces"
    Public Interface IWorkspace
        ReadOnly Property PathName As String
    End Interface

    Public Interface IWorkspaceFactory
        Function OpenFromFile(ByVal fileName As String, ByVal hWnd As Integer) As IWorkspace
    End Interface

    Public Interface IFeatureWorkspace
        Function CreateFeatureClass(ByVal name As String, ByVal fields As IFields, ByVal clsid As Object, ByVal extClsid As Object, ByVal featureType As esriFeatureType, ByVal shapeFieldName As String, ByVal configKeyword As String) As IFeatureClass
        Function CreateQueryDef() As IQueryDef
    End Interface

    Public Interface IName
        Function Open() As Object
    End Interface

    Public Interface IWorkspaceName
        Property PathName As String
        Property WorkspaceFactoryProgID As String
    End Interface

    Public Interface IDatasetName
        Property Name As String
        Property WorkspaceName As IWorkspaceName
    End Interface

    Public Interface IDataset
        ReadOnly Property Name As String
        ReadOnly Property Workspace As IWorkspace
    End Interface

    Public Interface IField
        ReadOnly Property Name As String
        ReadOnly Property AliasName As String
        ReadOnly Property Type As esriFieldType
        ReadOnly Property Length As Integer
        ReadOnly Property Precision As Integer
        ReadOnly Property Scale As Integer
        ReadOnly Property Editable As Boolean
        ReadOnly Property IsNullable As Boolean
    End Interface

    Public Interface IFieldEdit
        WriteOnly Property Name As String
        WriteOnly Property AliasName As String
        WriteOnly Property Type As esriFieldType
        WriteOnly Property Length As Integer
        WriteOnly Property Precision As Integer
        WriteOnly Property Scale As Integer
    End Interface

    Public Interface IFields
        ReadOnly Property FieldCount As Integer
        ReadOnly Property Field(ByVal index As Integer) As IField
        Function FindField(ByVal name As String) As Integer
    End Interface

    Public Interface IFieldsEdit
        WriteOnly Property FieldCount As Integer
        WriteOnly Property Field(ByVal index As Integer) As IField
        Sub AddField(ByVal field As IField)
    End Interface

    Public Interface IGeometryDef
        ReadOnly Property GeometryType As esriGeometryType
    End Interface

    Public Interface IIndex
        ReadOnly Property Name As String
        ReadOnly Property Fields As IFields
    End Interface

    Public Interface IIndexEdit
        WriteOnly Property Name As String
        WriteOnly Property Fields As IFields
        WriteOnly Property IsAscending As Boolean
        WriteOnly Property IsUnique As Boolean
    End Interface

    Public Interface IEnumIndex
        Function [Next]() As IIndex
    End Interface

    Public Interface IIndexes
        ReadOnly Property IndexCount As Integer
        ReadOnly Property Index(ByVal i As Integer) As IIndex
        Function FindIndexesByFieldName(ByVal fieldName As String) As IEnumIndex
    End Interface

    Public Interface IClass
        ReadOnly Property Fields As IFields
        ReadOnly Property Indexes As IIndexes
        Function FindField(ByVal name As String) As Integer
        Sub AddField(ByVal field As IField)
        Sub DeleteField(ByVal field As IField)
        Sub AddIndex(ByVal index As IIndex)
        Sub DeleteIndex(ByVal index As IIndex)
    End Interface

    Public Interface IObjectClass
        Inherits IClass
        ReadOnly Property AliasName As String
    End Interface

    Public Interface IQueryFilter
        Property SubFields As String
        Property WhereClause As String
    End Interface

    Public Interface ITable
        Inherits IClass
        Function Update(ByVal filter As IQueryFilter, ByVal recycling As Boolean) As ICursor
        Function RowCount(ByVal filter As IQueryFilter) As Integer
    End Interface

    Public Interface IFeatureClass
        Inherits IObjectClass
        ReadOnly Property ShapeType As esriGeometryType
        ReadOnly Property ShapeFieldName As String
        Function FeatureCount(ByVal filter As IQueryFilter) As Integer
        Function Update(ByVal filter As IQueryFilter, ByVal recycling As Boolean) As IFeatureCursor
        Function Search(ByVal filter As IQueryFilter, ByVal recycling As Boolean) As IFeatureCursor
        Function Insert(ByVal useBuffering As Boolean) As IFeatureCursor
        Function CreateFeatureBuffer() As IFeatureBuffer
    End Interface

    Public Interface IRowBuffer
        Property Value(ByVal index As Integer) As Object
        ReadOnly Property Fields As IFields
    End Interface

    Public Interface IRow
        Inherits IRowBuffer
        ReadOnly Property Table As ITable
    End Interface

    Public Interface IFeatureBuffer
        Inherits IRowBuffer
        Property Shape As IGeometry
    End Interface

    Public Interface IFeature
        Inherits IRow
        Property Shape As IGeometry
        ReadOnly Property Extent As IEnvelope
    End Interface

    Public Interface ICursor
        Function NextRow() As IRow
        Sub UpdateRow(ByVal row As IRow)
    End Interface

    Public Interface IFeatureCursor
        Function NextFeature() As IFeature
        Sub UpdateFeature(ByVal feature As IFeature)
        Function InsertFeature(ByVal buffer As IFeatureBuffer) As Object
        Sub Flush()
    End Interface

    ' Named only by routines that no button reaches (CheckSchemaLocks, sbRenameField, ShowUniqueValues).
    Public Interface IQueryDef
        Property Tables As String
        Property SubFields As String
        Function Evaluate() As ICursor
    End Interface

    Public Interface IEnumDataset
    End Interface

    Public Interface IFeatureClassContainer
    End Interface

    Public Interface IEnumFeatureClass
    End Interface

    Public Interface ISchemaLockInfo
        ReadOnly Property SchemaLockType As esriSchemaLock
    End Interface

    Public Interface IEnumSchemaLockInfo
        Sub Reset()
        Function [Next]() As ISchemaLockInfo
    End Interface

    Public Interface ISchemaLock
        Sub GetCurrentSchemaLocks(ByRef schemaLockInfo As IEnumSchemaLockInfo)
        Sub ChangeSchemaLock(ByVal schemaLock As esriSchemaLock)
    End Interface

    Public Interface IClassSchemaEdit
        Sub RegisterAsObjectClass(ByVal oidFieldName As String, ByVal configKeyword As String)
        Sub AlterFieldModelName(ByVal fieldName As String, ByVal modelName As String)
    End Interface
#End Region

    Public Class Field
        Implements IField, IFieldEdit, IClone

        Public Property Name As String = "" Implements IField.Name, IFieldEdit.Name
        Public Property AliasName As String = "" Implements IField.AliasName, IFieldEdit.AliasName
        Public Property Type As esriFieldType Implements IField.Type, IFieldEdit.Type
        Public Property Length As Integer Implements IField.Length, IFieldEdit.Length
        Public Property Precision As Integer Implements IField.Precision, IFieldEdit.Precision
        Public Property Scale As Integer Implements IField.Scale, IFieldEdit.Scale
        Public ReadOnly Property Editable As Boolean = True Implements IField.Editable
        Public ReadOnly Property IsNullable As Boolean = True Implements IField.IsNullable
        ' Geometry field only: the shapes' type and the .prj text, which CreateFeatureClass takes over.
        Friend GeometryType As esriGeometryType
        Friend Projection As String

        Public Sub New()
        End Sub

        Friend Sub New(ByVal name As String, ByVal type As esriFieldType, ByVal width As Integer, ByVal decimals As Integer, ByVal editable As Boolean)
            Me.Name = name
            AliasName = name
            Me.Type = type
            Length = width
            Precision = If(type = esriFieldType.esriFieldTypeString, 0, width)
            Scale = decimals
            _Editable = editable
            _IsNullable = editable
        End Sub

        Public Function Clone() As IClone Implements IClone.Clone
            Return CType(MemberwiseClone(), IClone)
        End Function
    End Class

    Public Class Fields
        Implements IFields, IFieldsEdit, IClone

        Private m_Fields As New List(Of IField)

        Public Property FieldCount As Integer Implements IFields.FieldCount, IFieldsEdit.FieldCount
            Get
                Return m_Fields.Count
            End Get
            Set(ByVal value As Integer)
                Do While m_Fields.Count < value
                    m_Fields.Add(Nothing)
                Loop
                m_Fields.RemoveRange(value, m_Fields.Count - value)
            End Set
        End Property

        Public Property Field(ByVal index As Integer) As IField Implements IFields.Field, IFieldsEdit.Field
            Get
                Return m_Fields(index)
            End Get
            Set(ByVal value As IField)
                m_Fields(index) = value
            End Set
        End Property

        ''' <summary>The position of the field, ignoring case; -1 where there is none.</summary>
        Public Function FindField(ByVal name As String) As Integer Implements IFields.FindField
            Return m_Fields.FindIndex(Function(f) String.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Sub AddField(ByVal field As IField) Implements IFieldsEdit.AddField
            m_Fields.Add(field)
        End Sub

        Public Function Clone() As IClone Implements IClone.Clone
            Dim copy As New Fields
            For Each f As IField In m_Fields
                copy.AddField(CType(CType(f, IClone).Clone(), IField))
            Next
            Return copy
        End Function
    End Class

    Public Class Index
        Implements IIndex, IIndexEdit, IClone

        Public Property Name As String = "" Implements IIndex.Name, IIndexEdit.Name
        Public Property Fields As IFields = New Fields Implements IIndex.Fields, IIndexEdit.Fields
        Public Property IsAscending As Boolean Implements IIndexEdit.IsAscending
        Public Property IsUnique As Boolean Implements IIndexEdit.IsUnique

        Friend Function HasField(ByVal fieldName As String) As Boolean
            Return Fields.FindField(fieldName) > -1
        End Function

        Public Function Clone() As IClone Implements IClone.Clone
            Return New Index With {.Name = Name, .Fields = CType(CType(Fields, IClone).Clone(), IFields), .IsAscending = IsAscending, .IsUnique = IsUnique}
        End Function
    End Class

    Public Class Indexes
        Implements IIndexes, IEnumIndex, IClone

        Private ReadOnly m_Indexes As List(Of Index)
        Private m_Next As Integer

        Friend Sub New(ByVal list As IEnumerable(Of Index))
            m_Indexes = list.ToList()
        End Sub

        Public ReadOnly Property IndexCount As Integer Implements IIndexes.IndexCount
            Get
                Return m_Indexes.Count
            End Get
        End Property

        Public ReadOnly Property Index(ByVal i As Integer) As IIndex Implements IIndexes.Index
            Get
                Return m_Indexes(i)
            End Get
        End Property

        ''' <summary>The indexes that hold the field (ignoring case), as an enumeration that ends in Nothing.</summary>
        Public Function FindIndexesByFieldName(ByVal fieldName As String) As IEnumIndex Implements IIndexes.FindIndexesByFieldName
            Return New Indexes(m_Indexes.Where(Function(x) x.HasField(fieldName)))
        End Function

        Public Function [Next]() As IIndex Implements IEnumIndex.Next
            If m_Next >= m_Indexes.Count Then Return Nothing
            m_Next += 1
            Return m_Indexes(m_Next - 1)
        End Function

        Public Function Clone() As IClone Implements IClone.Clone
            Return New Indexes(m_Indexes.Select(Function(x) CType(x.Clone(), Index)))
        End Function
    End Class

    Public Class QueryFilter
        Implements IQueryFilter

        Public Property SubFields As String = "*" Implements IQueryFilter.SubFields
        Public Property WhereClause As String = "" Implements IQueryFilter.WhereClause
    End Class

    Public Class QueryFilterClass
        Inherits QueryFilter
    End Class

    Public Class WorkspaceName
        Implements IWorkspaceName

        Public Property PathName As String Implements IWorkspaceName.PathName
        Public Property WorkspaceFactoryProgID As String Implements IWorkspaceName.WorkspaceFactoryProgID
    End Class

    Public Class FeatureClassName
        Implements IDatasetName, IName

        Public Property Name As String Implements IDatasetName.Name
        Public Property WorkspaceName As IWorkspaceName Implements IDatasetName.WorkspaceName

        ''' <summary>Opens the shapefile "Name.shp" in the workspace's folder (an absolute Name wins).</summary>
        Public Function Open() As Object Implements IName.Open
            Return New FeatureClass(Path.Combine(WorkspaceName.PathName, Name) & ".shp")
        End Function
    End Class

    ''' <summary>A shapefile folder.</summary>
    Public Class Workspace
        Implements IWorkspace, IFeatureWorkspace

        Public ReadOnly Property PathName As String Implements IWorkspace.PathName

        Friend Sub New(ByVal folder As String)
            If Not Directory.Exists(folder) Then Throw New DirectoryNotFoundException("Verzeichnis " & folder & " existiert nicht.")
            PathName = folder
        End Sub

        ''' <summary>Writes a new, empty shapefile with the given fields; an existing file is an error.</summary>
        Public Function CreateFeatureClass(ByVal name As String, ByVal fields As IFields, ByVal clsid As Object, ByVal extClsid As Object, ByVal featureType As esriFeatureType, ByVal shapeFieldName As String, ByVal configKeyword As String) As IFeatureClass Implements IFeatureWorkspace.CreateFeatureClass
            Dim fileName As String = Path.Combine(PathName, name) & ".shp"
            If File.Exists(fileName) Then Throw New IOException("Shapefile " & fileName & " existiert bereits.")
            Dim shapeField As Field = CType(fields.Field(fields.FindField(shapeFieldName)), Field)
            Dim columns As New List(Of DbfColumn)
            For i As Integer = 0 To fields.FieldCount - 1
                Dim f As IField = fields.Field(i)
                If f.Type <> esriFieldType.esriFieldTypeOID AndAlso f.Type <> esriFieldType.esriFieldTypeGeometry Then columns.Add(DbfColumn.FromField(f))
            Next
            Return New FeatureClass(fileName, shapeField.GeometryType, columns, shapeField.Projection)
        End Function

        Public Function CreateQueryDef() As IQueryDef Implements IFeatureWorkspace.CreateQueryDef
            Throw New NotSupportedException("Query definitions are not available for shapefiles here.")
        End Function
    End Class

    ''' <summary>One dBASE column: its type letter (C, D, N, F, L), width and decimals.</summary>
    Friend Class DbfColumn
        Friend Name As String
        Friend Kind As Char
        Friend Width As Integer
        Friend Decimals As Integer

        Friend Sub New(ByVal name As String, ByVal kind As Char, ByVal width As Integer, ByVal decimals As Integer)
            Me.Name = name
            Me.Kind = kind
            Me.Width = width
            Me.Decimals = decimals
        End Sub

        ''' <summary>The field type that the column holds, as described in checkValidation's messages.</summary>
        Friend ReadOnly Property FieldType As esriFieldType
            Get
                Select Case Kind
                    Case "C"c, "L"c
                        Return esriFieldType.esriFieldTypeString
                    Case "D"c
                        Return esriFieldType.esriFieldTypeDate
                End Select
                If Decimals = 0 Then
                    If Width <= 4 Then Return esriFieldType.esriFieldTypeSmallInteger
                    If Width <= 9 Then Return esriFieldType.esriFieldTypeInteger
                    Return esriFieldType.esriFieldTypeDouble
                End If
                Return If(Width <= 6, esriFieldType.esriFieldTypeSingle, esriFieldType.esriFieldTypeDouble)
            End Get
        End Property

        Friend Function ToField() As Field
            Return New Field(Name, FieldType, If(Kind = "D"c, 8, Width), Decimals, True)
        End Function

        ''' <summary>The column a new field gets: numbers take Precision as width (else Length, else a default).</summary>
        Friend Shared Function FromField(ByVal f As IField) As DbfColumn
            If f.Name.Length = 0 OrElse f.Name.Length > 10 Then Throw New ArgumentException("Ungültiger Feldname '" & f.Name & "': ein dBASE-Feldname hat 1 bis 10 Zeichen.")
            Dim width As Integer = If(f.Precision > 0, f.Precision, f.Length)
            Dim column As DbfColumn
            Select Case f.Type
                Case esriFieldType.esriFieldTypeString
                    column = New DbfColumn(f.Name, "C"c, f.Length, 0)
                Case esriFieldType.esriFieldTypeDate
                    column = New DbfColumn(f.Name, "D"c, 8, 0)
                Case esriFieldType.esriFieldTypeSmallInteger
                    column = New DbfColumn(f.Name, "N"c, If(width > 0, width, 4), 0)
                Case esriFieldType.esriFieldTypeInteger
                    column = New DbfColumn(f.Name, "N"c, If(width > 0, width, 9), 0)
                Case esriFieldType.esriFieldTypeSingle
                    column = If(width > 0, New DbfColumn(f.Name, "N"c, width, f.Scale), New DbfColumn(f.Name, "N"c, 6, 2))
                Case esriFieldType.esriFieldTypeDouble
                    column = If(width > 0, New DbfColumn(f.Name, "N"c, width, f.Scale), New DbfColumn(f.Name, "N"c, 19, 11))
                Case Else
                    Throw New ArgumentException("Feldtyp " & f.Type.ToString() & " kann in einer dBASE-Tabelle nicht gespeichert werden.")
            End Select
            If column.Width < 1 OrElse column.Width > 254 OrElse (column.Decimals > 0 AndAlso column.Decimals >= column.Width - 1) Then
                Throw New ArgumentException("Ungültige Feldgröße für Feld '" & f.Name & "'.")
            End If
            Return column
        End Function

        Friend Function CreateDbfField() As DbfField
            Select Case Kind
                Case "C"c
                    Return New DbfCharacterField(Name, Width)
                Case "D"c
                    Return New DbfDateField(Name)
                Case "L"c
                    Return New DbfLogicalField(Name)
            End Select
            If Decimals > 0 OrElse Width > 18 Then Return New DbfNumericDoubleField(Name, Width, Decimals)
            If Width > 9 Then Return New DbfNumericInt64Field(Name, Width)
            Return New DbfNumericInt32Field(Name, Width)
        End Function

        ''' <summary>A value as the column stores it: Nothing for null; an error where it does not convert.</summary>
        Friend Function Convert(ByVal value As Object) As Object
            If value Is Nothing OrElse IsDBNull(value) OrElse (TypeOf value Is String AndAlso CStr(value).Trim().Length = 0) Then Return Nothing
            Dim target As System.Type
            Select Case Kind
                Case "C"c
                    Dim text As String = System.Convert.ToString(value, CultureInfo.InvariantCulture)
                    If text.Length > Width Then text = text.Substring(0, Width)
                    Return text
                Case "D"c
                    target = GetType(Date)
                Case "L"c
                    target = GetType(Boolean)
                Case Else
                    target = If(Decimals > 0 OrElse Width > 18, GetType(Double), If(Width > 9, GetType(Long), GetType(Integer)))
            End Select
            If TypeOf value Is String Then value = CStr(value).Trim()
            Return System.Convert.ChangeType(value, target, CultureInfo.InvariantCulture)
        End Function
    End Class

    ''' <summary>A shapefile, held in memory and written back to disk after each change.</summary>
    Public Class FeatureClass
        Implements IFeatureClass, ITable

        Private ReadOnly m_FileName As String
        Private m_ShapeType As NtsShapeType
        Private m_Encoding As Text.Encoding
        Private m_Projection As String
        Friend ReadOnly Columns As New List(Of DbfColumn)
        Private ReadOnly m_Rows As New List(Of Feature)
        Private ReadOnly m_Indexes As New List(Of Index)

        ''' <summary>Reads an existing shapefile and its index definitions.</summary>
        Friend Sub New(ByVal fileName As String)
            m_FileName = fileName
            Using reader = Shapefile.OpenRead(fileName, New ShapefileReaderOptions With {.GeometryBuilderMode = GeometryBuilderMode.IgnoreInvalidShapes})
                m_ShapeType = reader.ShapeType
                m_Encoding = reader.Encoding
                m_Projection = reader.Projection
                For Each f As DbfField In reader.Fields
                    Columns.Add(New DbfColumn(f.Name, f.FieldType.ToString()(0), f.Length, f.NumericScale))
                Next
                Do While reader.Read()
                    Dim row As New Feature(Me, m_Rows.Count)
                    For i As Integer = 0 To Columns.Count - 1
                        row.Values(i) = Columns(i).Convert(reader.Fields(i).Value)
                    Next
                    If reader.Geometry IsNot Nothing AndAlso Not reader.Geometry.IsEmpty Then row.Shape = ShapeGeometry.Wrap(reader.Geometry)
                    m_Rows.Add(row)
                Loop
            End Using
            If File.Exists(IndexFileName) Then
                For Each line As String In File.ReadAllLines(IndexFileName)
                    Dim parts() As String = line.Split(ControlChars.Tab)
                    m_Indexes.Add(NewIndex(parts(0), parts.Skip(1)))
                Next
            End If
        End Sub

        ''' <summary>Writes a new, empty shapefile.</summary>
        Friend Sub New(ByVal fileName As String, ByVal geometryType As esriGeometryType, ByVal columns As List(Of DbfColumn), ByVal projection As String)
            m_FileName = fileName
            Select Case geometryType
                Case esriGeometryType.esriGeometryPoint
                    m_ShapeType = NtsShapeType.Point
                Case esriGeometryType.esriGeometryMultipoint
                    m_ShapeType = NtsShapeType.MultiPoint
                Case esriGeometryType.esriGeometryPolyline
                    m_ShapeType = NtsShapeType.PolyLine
                Case Else
                    m_ShapeType = NtsShapeType.Polygon
            End Select
            Me.Columns.AddRange(columns)
            m_Projection = projection
            Save()
        End Sub

        Private ReadOnly Property IndexFileName As String
            Get
                Return Path.ChangeExtension(m_FileName, ".sfeidx")
            End Get
        End Property

        Friend Sub Save()
            Dim options As New ShapefileWriterOptions(m_ShapeType, Columns.Select(Function(c) c.CreateDbfField()).ToArray())
            If m_Encoding IsNot Nothing Then options.Encoding = m_Encoding
            options.Projection = m_Projection
            Using writer = Shapefile.OpenWrite(m_FileName, options)
                For Each row As Feature In m_Rows
                    writer.Geometry = If(If(row.Shape Is Nothing, Nothing, CType(row.Shape, ShapeGeometry).Geom), EmptyShape())
                    For i As Integer = 0 To Columns.Count - 1
                        writer.Fields(i).Value = row.Values(i)
                    Next
                    writer.Write()
                Next
            End Using
        End Sub

        ''' <summary>What a null shape is written as: an empty geometry of the file's type.</summary>
        Private Function EmptyShape() As NetTopologySuite.Geometries.Geometry
            Select Case ShapeType
                Case esriGeometryType.esriGeometryPoint
                    Return ShapeGeometry.Factory.CreatePoint()
                Case esriGeometryType.esriGeometryMultipoint
                    Return ShapeGeometry.Factory.CreateMultiPoint()
                Case esriGeometryType.esriGeometryPolyline
                    Return ShapeGeometry.Factory.CreateMultiLineString()
            End Select
            Return ShapeGeometry.Factory.CreatePolygon()
        End Function

        Private Sub SaveIndexes()
            If m_Indexes.Count = 0 Then
                File.Delete(IndexFileName)
            Else
                File.WriteAllLines(IndexFileName, m_Indexes.Select(Function(x) String.Join(ControlChars.Tab, {x.Name}.Concat(FieldNames(x)))))
            End If
        End Sub

        Private Shared Function FieldNames(ByVal index As IIndex) As IEnumerable(Of String)
            Return Enumerable.Range(0, index.Fields.FieldCount).Select(Function(i) index.Fields.Field(i).Name)
        End Function

        ''' <summary>An index definition on the class's own fields; a field that doesn't exist is an error.</summary>
        Private Function NewIndex(ByVal name As String, ByVal fieldNames As IEnumerable(Of String)) As Index
            Dim classFields As IFields = Fields
            Dim definition As New Index With {.Name = name}
            For Each fieldName As String In fieldNames
                Dim position As Integer = classFields.FindField(fieldName)
                If position < 0 Then Throw New ArgumentException("Feld " & fieldName & " existiert nicht.")
                CType(definition.Fields, Fields).AddField(classFields.Field(position))
            Next
            Return definition
        End Function

        Public ReadOnly Property Fields As IFields Implements IClass.Fields
            Get
                Dim result As New Fields
                result.AddField(New Field("FID", esriFieldType.esriFieldTypeOID, 9, 0, False))
                result.AddField(New Field("Shape", esriFieldType.esriFieldTypeGeometry, 0, 0, True) With {.GeometryType = ShapeType, .Projection = m_Projection})
                For Each c As DbfColumn In Columns
                    result.AddField(c.ToField())
                Next
                Return result
            End Get
        End Property

        Public ReadOnly Property Indexes As IIndexes Implements IClass.Indexes
            Get
                Return New Indexes(m_Indexes)
            End Get
        End Property

        Public Function FindField(ByVal name As String) As Integer Implements IClass.FindField
            Return Fields.FindField(name)
        End Function

        ''' <summary>Adds a dBASE column; a name that exists or a type that dBASE can't hold is an error.</summary>
        Public Sub AddField(ByVal field As IField) Implements IClass.AddField
            If FindField(field.Name) > -1 Then Throw New ArgumentException("Feld " & field.Name & " existiert bereits.")
            Columns.Add(DbfColumn.FromField(field))
            For Each row As Feature In m_Rows
                ReDim Preserve row.Values(Columns.Count - 1)
            Next
            Save()
        End Sub

        ''' <summary>Removes the column, its values and every index on it.</summary>
        Public Sub DeleteField(ByVal field As IField) Implements IClass.DeleteField
            Dim position As Integer = FindField(field.Name) - 2
            If position < 0 Then Throw New ArgumentException("Feld " & field.Name & " kann nicht gelöscht werden.")
            Columns.RemoveAt(position)
            For Each row As Feature In m_Rows
                Dim values As List(Of Object) = row.Values.ToList()
                values.RemoveAt(position)
                row.Values = values.ToArray()
            Next
            Save()
            If m_Indexes.RemoveAll(Function(x) x.HasField(field.Name)) > 0 Then SaveIndexes()
        End Sub

        Public Sub AddIndex(ByVal index As IIndex) Implements IClass.AddIndex
            If m_Indexes.Exists(Function(x) String.Equals(x.Name, index.Name, StringComparison.OrdinalIgnoreCase)) Then Throw New ArgumentException("Index " & index.Name & " existiert bereits.")
            m_Indexes.Add(NewIndex(index.Name, FieldNames(index)))
            SaveIndexes()
        End Sub

        Public Sub DeleteIndex(ByVal index As IIndex) Implements IClass.DeleteIndex
            If m_Indexes.RemoveAll(Function(x) String.Equals(x.Name, index.Name, StringComparison.OrdinalIgnoreCase)) = 0 Then Throw New ArgumentException("Index " & index.Name & " existiert nicht.")
            SaveIndexes()
        End Sub

        Public ReadOnly Property AliasName As String Implements IObjectClass.AliasName
            Get
                Return Path.GetFileNameWithoutExtension(m_FileName)
            End Get
        End Property

        Public ReadOnly Property ShapeType As esriGeometryType Implements IFeatureClass.ShapeType
            Get
                Select Case m_ShapeType
                    Case NtsShapeType.Point, NtsShapeType.PointM, NtsShapeType.PointZM
                        Return esriGeometryType.esriGeometryPoint
                    Case NtsShapeType.MultiPoint, NtsShapeType.MultiPointM, NtsShapeType.MultiPointZM
                        Return esriGeometryType.esriGeometryMultipoint
                    Case NtsShapeType.PolyLine, NtsShapeType.PolyLineM, NtsShapeType.PolyLineZM
                        Return esriGeometryType.esriGeometryPolyline
                    Case NtsShapeType.Polygon, NtsShapeType.PolygonM, NtsShapeType.PolygonZM
                        Return esriGeometryType.esriGeometryPolygon
                    Case NtsShapeType.MultiPatch
                        Return esriGeometryType.esriGeometryMultiPatch
                End Select
                Return esriGeometryType.esriGeometryNull
            End Get
        End Property

        Public ReadOnly Property ShapeFieldName As String Implements IFeatureClass.ShapeFieldName
            Get
                Return "Shape"
            End Get
        End Property

        ''' <summary>
        ''' The filter is ignored in this stub and every row is counted, for FeatureCount and
        ''' RowCount alike, unlike ArcObjects, which counts only the rows that meet the filter's
        ''' WhereClause.
        ''' </summary>
        Public Function FeatureCount(ByVal filter As IQueryFilter) As Integer Implements IFeatureClass.FeatureCount, ITable.RowCount
            Return m_Rows.Count
        End Function

        ''' <summary>
        ''' Both Update and Search ignore the filter and the recycling flag here: the cursor walks
        ''' every row in file order and returns a fresh copy on each fetch. ArcObjects differs on
        ''' both counts: it returns only the rows that meet the WhereClause, and when recycling is
        ''' True it refills one row object on each fetch.
        ''' </summary>
        Public Function Update(ByVal filter As IQueryFilter, ByVal recycling As Boolean) As IFeatureCursor Implements IFeatureClass.Update, IFeatureClass.Search
            Return New FeatureCursor(Me)
        End Function

        ''' <summary>
        ''' ITable.Update also ignores the filter and the recycling flag in this stub, unlike
        ''' ArcObjects, which limits the cursor to the rows that meet the WhereClause.
        ''' </summary>
        Public Function UpdateRows(ByVal filter As IQueryFilter, ByVal recycling As Boolean) As ICursor Implements ITable.Update
            Return New FeatureCursor(Me)
        End Function

        Public Function Insert(ByVal useBuffering As Boolean) As IFeatureCursor Implements IFeatureClass.Insert
            Return New FeatureCursor(Me)
        End Function

        Public Function CreateFeatureBuffer() As IFeatureBuffer Implements IFeatureClass.CreateFeatureBuffer
            Return New Feature(Me, -1)
        End Function

        ''' <summary>A copy of the row at the position; Nothing past the end.</summary>
        Friend Function GetRow(ByVal position As Integer) As Feature
            If position >= m_Rows.Count Then Return Nothing
            Return m_Rows(position).Copy(position)
        End Function

        ''' <summary>Writes a row back (an OID of -1 appends it as a new row) and returns its OID.</summary>
        Friend Function StoreRow(ByVal row As Feature) As Integer
            Dim oid As Integer = If(row.OID < 0, m_Rows.Count, row.OID)
            If oid = m_Rows.Count Then m_Rows.Add(Nothing)
            m_Rows(oid) = row.Copy(oid)
            Save()
            Return oid
        End Function
    End Class

    ''' <summary>Cursor over copies of the rows: only UpdateFeature/UpdateRow/InsertFeature write.</summary>
    Public Class FeatureCursor
        Implements IFeatureCursor, ICursor

        Private ReadOnly m_Class As FeatureClass
        Private m_Position As Integer

        Friend Sub New(ByVal featureClass As FeatureClass)
            m_Class = featureClass
        End Sub

        Public Function NextFeature() As IFeature Implements IFeatureCursor.NextFeature
            m_Position += 1
            Return m_Class.GetRow(m_Position - 1)
        End Function

        Public Function NextRow() As IRow Implements ICursor.NextRow
            Return NextFeature()
        End Function

        Public Sub UpdateFeature(ByVal feature As IFeature) Implements IFeatureCursor.UpdateFeature
            m_Class.StoreRow(CType(feature, Feature))
        End Sub

        Public Sub UpdateRow(ByVal row As IRow) Implements ICursor.UpdateRow
            m_Class.StoreRow(CType(row, Feature))
        End Sub

        Public Function InsertFeature(ByVal buffer As IFeatureBuffer) As Object Implements IFeatureCursor.InsertFeature
            Return m_Class.StoreRow(CType(buffer, Feature))
        End Function

        ''' <summary>Each insert is written at once, so no row waits here to be written.</summary>
        Public Sub Flush() Implements IFeatureCursor.Flush
        End Sub
    End Class

    ''' <summary>A row (or feature buffer): FID at field 0, Shape at field 1, the dBASE columns after them.</summary>
    Public Class Feature
        Implements IFeature, IFeatureBuffer

        Private ReadOnly m_Class As FeatureClass
        Friend ReadOnly OID As Integer
        Friend Values() As Object

        Friend Sub New(ByVal featureClass As FeatureClass, ByVal oid As Integer)
            m_Class = featureClass
            Me.OID = oid
            ReDim Values(featureClass.Columns.Count - 1)
        End Sub

        Friend Function Copy(ByVal oid As Integer) As Feature
            Return New Feature(m_Class, oid) With {.Values = CType(Values.Clone(), Object()), .Shape = If(Shape Is Nothing, Nothing, CType(Shape, ShapeGeometry).Copy())}
        End Function

        Public Property Shape As IGeometry Implements IFeature.Shape, IFeatureBuffer.Shape

        Public Property Value(ByVal index As Integer) As Object Implements IRowBuffer.Value
            Get
                If index = 0 Then Return OID
                If index = 1 Then Return Shape
                Return If(Values(index - 2), DBNull.Value)
            End Get
            Set(ByVal value As Object)
                If index = 0 Then Throw New InvalidOperationException("Das Feld FID ist nicht änderbar.")
                If index = 1 Then
                    Shape = CType(value, IGeometry)
                Else
                    Values(index - 2) = m_Class.Columns(index - 2).Convert(value)
                End If
            End Set
        End Property

        Public ReadOnly Property Fields As IFields Implements IRowBuffer.Fields
            Get
                Return m_Class.Fields
            End Get
        End Property

        Public ReadOnly Property Table As ITable Implements IRow.Table
            Get
                Return m_Class
            End Get
        End Property

        Public ReadOnly Property Extent As IEnvelope Implements IFeature.Extent
            Get
                Return New Envelope(CType(Shape, ShapeGeometry).Geom.EnvelopeInternal)
            End Get
        End Property
    End Class

End Namespace
