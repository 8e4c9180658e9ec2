Imports NetTopologySuite.Geometries
Imports NetTopologySuite.IO.Esri.Dbf.Fields

''' <summary>
''' Tests in the xUnit collection "UI" never run in parallel with each other, so the forms these
''' tests open don't overlap.
''' </summary>
<Collection("UI")>
Public Class ComputeTests

    ''' <summary>
    ''' One 10-character text field whose values the test rows supply; it reads back as the column
    ''' NAME/10/0.
    ''' </summary>
    Private Shared ReadOnly NameField() As DbfField = {New DbfCharacterField("NAME", 10)}

    ''' <summary>
    ''' Returns one column of the shapefile's table as doubles, in row order. Columns read back as
    ''' name/width/decimals, so matching the name plus a slash picks XMIN and not some longer name
    ''' that begins with it. A name that isn't there gives position -1.
    ''' </summary>
    Private Shared Function Column(ByVal shp As String, ByVal name As String) As Double()
        Dim disk = ReadBack(shp)
        Dim position As Integer = disk.Columns.FindIndex(Function(c) c.StartsWith(name & "/"))
        Return disk.Rows.Select(Function(r) CDbl(r(position))).ToArray()
    End Function

    ''' <summary>
    ''' One polyline from (0,0) to (100,0) to (100,100). It is 200 long, so its midpoint, 100 along,
    ''' falls on the corner (100,0).
    ''' </summary>
    Private Shared Function LineFile() As String
        Dim line = Factory.CreateLineString({New Coordinate(0, 0), New Coordinate(100, 0), New Coordinate(100, 100)})
        Return WriteShapefile(NewFolder(), "lines", {line}, NameField, {"a"})
    End Function

    ''' <summary>
    ''' The expected values describe two shapes spanning x 0..100 and x 200..300, both over y
    ''' 0..250. The areas, perimeters and centres in the later tests fit the same pair of 100 by 250
    ''' rectangles.
    ''' </summary>
    <Fact>
    Public Sub BoundingBox_FillsXminYminXmaxYmax()
        RunSta(Sub()
                   Dim shp As String = SampleShapefile(NewFolder())
                   Dim form = OpenForm(shp)
                   form.cmdEinbett.PerformClick()
                   Assert.Equal({0.0, 200.0}, Column(shp, "XMIN"))
                   Assert.Equal({0.0, 0.0}, Column(shp, "YMIN"))
                   Assert.Equal({100.0, 300.0}, Column(shp, "XMAX"))
                   Assert.Equal({250.0, 250.0}, Column(shp, "YMAX"))
                   form.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' For these rectangles the point inside each polygon is expected at its centre, (50,125) and
    ''' (250,125), the same as the centroids.
    ''' </summary>
    <Fact>
    Public Sub ZoomCoordinates_TakeAPointInsideEachPolygon()
        RunSta(Sub()
                   Dim shp As String = SampleShapefile(NewFolder())
                   Dim form = OpenForm(shp)
                   form.cmdAddLabelCoord.PerformClick()
                   Assert.Equal("Koordinaten wurden angefügt.", form.lblStatus.Text)
                   Assert.Equal({50.0, 250.0}, Column(shp, "Zoom_X"))
                   Assert.Equal({125.0, 125.0}, Column(shp, "Zoom_Y"))
                   form.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' The same button writes different fields for each shape type: centroids for polygons, the
    ''' point halfway along the line for polylines, and each point's own coordinates for points.
    ''' </summary>
    <Fact>
    Public Sub Coordinates_OfPolygonCentroids_LineMidpoints_AndPoints()
        RunSta(Sub()
                   Dim polygons As String = SampleShapefile(NewFolder())
                   Dim form = OpenForm(polygons)
                   form.Command1.PerformClick()
                   Assert.Equal({50.0, 250.0}, Column(polygons, "Centroid_X"))
                   Assert.Equal({125.0, 125.0}, Column(polygons, "Centroid_Y"))
                   form.Close()

                   Dim lines As String = LineFile()
                   form = OpenForm(lines)
                   form.Command1.PerformClick()
                   Assert.Equal({100.0}, Column(lines, "Mid_X"))
                   Assert.Equal({0.0}, Column(lines, "Mid_Y"))
                   form.Close()

                   ' Two points with rows "a" and "b". The negative and fractional values check
                   ' that coordinates are written unrounded and in row order.
                   Dim points As String = WriteShapefile(NewFolder(), "points", {Factory.CreatePoint(New Coordinate(3.5, 7.25)), Factory.CreatePoint(New Coordinate(-1, 2))}, NameField, {"a"}, {"b"})
                   form = OpenForm(points)
                   form.Command1.PerformClick()
                   Assert.Equal({3.5, -1.0}, Column(points, "X_Coord"))
                   Assert.Equal({7.25, 2.0}, Column(points, "Y_Coord"))
                   Assert.Equal("Koordinaten wurden angefügt.", form.lblStatus.Text)
                   form.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' A multipoint file is turned away with a message. The table keeps only its NAME column, so no
    ''' coordinate field is added before the check.
    ''' </summary>
    <Fact>
    Public Sub Coordinates_RefuseAMultipointFile()
        RunSta(Sub()
                   Dim multipoints As String = WriteShapefile(NewFolder(), "multi", {Factory.CreateMultiPointFromCoords({New Coordinate(0, 0), New Coordinate(1, 1)})}, NameField, {"a"})
                   Dim form = OpenForm(multipoints)
                   Answering(Sub() form.Command1.PerformClick(), Ok)
                   Assert.Equal("Prozedur funktioniert nur mit Punkt-, Linien- und Polygon-Shapes.", Messages.Last())
                   Assert.Equal({"NAME/10/0"}, ReadBack(multipoints).Columns)
                   form.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' 25000 square metres is 100 × 250, and dividing by 10000 gives 2.5 hectares with Option2.
    ''' Back on Option1, Area_qm already exists, so the third click is refused.
    ''' </summary>
    <Fact>
    Public Sub Area_InSquareMetresAndHectares_AndAnExistingAreaFieldIsRefused()
        RunSta(Sub()
                   Dim shp As String = SampleShapefile(NewFolder())
                   Dim form = OpenForm(shp)
                   form.cmdCreateAreaField.PerformClick()
                   Assert.Equal("Feld Area_qm ist gefüllt!", form.lblStatus.Text)
                   Assert.Equal({25000.0, 25000.0}, Column(shp, "Area_qm"))
                   form.Option2.Checked = True
                   form.cmdCreateAreaField.PerformClick()
                   Assert.Equal({2.5, 2.5}, Column(shp, "Area_ha"))
                   form.Option1.Checked = True
                   Answering(Sub() form.cmdCreateAreaField.PerformClick(), Ok)
                   Assert.StartsWith("Flächenfeld 'Area_qm' existiert bereits!", Messages.Last())
                   form.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' Each 100 by 250 rectangle has a boundary of 2 × (100 + 250) = 700.
    ''' </summary>
    <Fact>
    Public Sub Perimeter_IsTheBoundaryLength()
        RunSta(Sub()
                   Dim shp As String = SampleShapefile(NewFolder())
                   Dim form = OpenForm(shp)
                   form.cmdPerimeter.PerformClick()
                   Assert.Equal("Feld Perimeter ist gefüllt!", form.lblStatus.Text)
                   Assert.Equal({700.0, 700.0}, Column(shp, "Perimeter"))
                   form.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' Both buttons refuse a line file with the same message and leave the status label empty.
    ''' </summary>
    <Fact>
    Public Sub AreaAndPerimeter_RefuseANonPolygonFile()
        RunSta(Sub()
                   Dim form = OpenForm(LineFile())
                   Answering(Sub() form.cmdCreateAreaField.PerformClick(), Ok)
                   Assert.Equal("Kein Polygon-Shape!", Messages.Last())
                   Answering(Sub() form.cmdPerimeter.PerformClick(), Ok)
                   Assert.Equal("Kein Polygon-Shape!", Messages.Last())
                   Assert.Equal("", form.lblStatus.Text)
                   form.Close()
               End Sub)
    End Sub

End Class
