Imports System.IO
Imports NetTopologySuite.Geometries
Imports NetTopologySuite.IO.Esri.Dbf.Fields

''' <summary>
''' Each test runs on its own STA thread through RunSta, writes its source files into fresh folders,
''' and checks each exported copy by reading it back from disk.
''' </summary>
<Collection("UI")>
Public Class ExportTests

    ''' <summary>
    ''' The ring's edges cross at (5, 5), so the polygon is invalid. Its shoelace terms are 0, -100,
    ''' 100 and 0, which sum to 0, while each of its two triangular lobes covers 25; a repair that
    ''' keeps both lobes therefore gives area 50.
    ''' </summary>
    Private Shared Function BowTieFile() As String
        Dim bowTie = Factory.CreatePolygon({New Coordinate(0, 0), New Coordinate(10, 10), New Coordinate(10, 0), New Coordinate(0, 10), New Coordinate(0, 0)})
        Return WriteShapefile(NewFolder(), "bowtie", {bowTie}, {New DbfCharacterField("NAME", 10)}, {"bow"})
    End Function

    <Fact>
    Public Sub ExportOnly_CopiesFeaturesAttributesIndexesAndProjection()
        RunSta(Sub()
                   Dim shp As String = SampleShapefile(NewFolder())
                   ' The projection file is written after the shapefile so that the export has a
                   ' .prj to copy, and its exact text is compared on the target.
                   File.WriteAllText(Path.ChangeExtension(shp, ".prj"), "LOCAL_CS[""test""]")
                   Dim form = OpenForm(shp)
                   DoubleClickField(form, "NAME")
                   ' An attribute index on NAME and a spatial index are made on the source so that
                   ' the reopened copy can show both indexes came along.
                   form.cmdAddIndex.PerformClick()
                   form.cmdCreateSpatialIndex.PerformClick()
                   Dim target As String = Path.Combine(NewFolder(), "copy.shp")
                   ' The save dialog gets the target path, then one message box gets OK; Answering
                   ' fails if a different number of dialogs opens.
                   Answering(Sub() form.cmdExportOnly.PerformClick(), ChooseFile(target), Ok)
                   form.Close()
                   Dim source = ReadBack(shp)
                   Dim copy = ReadBack(target)
                   Assert.Equal(source.Columns, copy.Columns)
                   Assert.Equal(source.Rows, copy.Rows)
                   Assert.Equal(source.Geometries, copy.Geometries)
                   Assert.Equal("LOCAL_CS[""test""]", File.ReadAllText(Path.ChangeExtension(target, ".prj")))
                   form = OpenForm(target)
                   ' Sub-item 6 of a field's row is the attribute-index flag, as the index tests
                   ' read it. The label text ending in an exclamation mark is the one shown on
                   ' opening a file that has a spatial index.
                   Assert.Equal("True", Row(form, "NAME")(6))
                   Assert.Equal("Spatial-Index vorhanden!", form.lblSpatialIndex.Text)
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub CleanExport_MakesABowTieValid_WherePlainExportKeepsIt()
        RunSta(Sub()
                   Dim shp As String = BowTieFile()
                   Dim form = OpenForm(shp)
                   Dim plain As String = Path.Combine(NewFolder(), "plain.shp")
                   Dim cleaned As String = Path.Combine(NewFolder(), "cleaned.shp")
                   Answering(Sub() form.cmdCleanShapeFile.PerformClick(), ChooseFile(cleaned), Ok)
                   ' The status names the target without its extension, since ChangeExtension with
                   ' Nothing strips it.
                   Assert.Equal("Export Shapefile nach " & Path.ChangeExtension(cleaned, Nothing) & " beendet.", form.lblStatus.Text)
                   Answering(Sub() form.cmdExportOnly.PerformClick(), ChooseFile(plain), Ok)
                   ' Appending a field after both exports shows the form still edits normally.
                   EnterField(form, "NEWF", "String", "5", "0", "0")
                   form.cmdAppendField.PerformClick()
                   Assert.Equal("Anfügen von Feld NEWF erfolgreich beendet!", form.lblStatus.Text)
                   form.Close()
                   ' The plain copy and the source both still hold the crossing ring, so only the
                   ' clean export repaired it.
                   Assert.False(ReadBack(plain).Geometries.Single().IsValid)
                   Assert.False(ReadBack(shp).Geometries.Single().IsValid)
                   Dim result As Geometry = ReadBack(cleaned).Geometries.Single()
                   Assert.True(result.IsValid)
                   ' 50 is the sum of both lobes, so the repair kept each triangle rather than
                   ' dropping one, and the attribute row survives with it.
                   Assert.Equal(50.0, result.Area, 6)
                   Assert.Equal({"bow"}, ReadBack(cleaned).Rows.Select(Function(r) r(0)))
               End Sub)
    End Sub

    <Fact>
    Public Sub Export_KeepsAFeatureWithoutShape()
        RunSta(Sub()
                   ' The second feature has an empty polygon. The shape type comes from the first
                   ' geometry, and each geometry gets one row.
                   Dim shp As String = WriteShapefile(NewFolder(), "nulls", {Rectangle(0, 0, 1, 1), Polygon.Empty}, {New DbfCharacterField("NAME", 10)}, {"a"}, {"b"})
                   Dim form = OpenForm(shp)
                   Dim target As String = Path.Combine(NewFolder(), "nulls.shp")
                   Answering(Sub() form.cmdCleanShapeFile.PerformClick(), ChooseFile(target), Ok)
                   form.Close()
                   Dim copy = ReadBack(target)
                   Assert.Equal({"a", "b"}, copy.Rows.Select(Function(r) r(0)))
                   ' Order is kept: the empty shape stays at index 1 beside its value b.
                   Assert.True(copy.Geometries(1).IsEmpty)
               End Sub)
    End Sub

    <Fact>
    Public Sub Export_ReplacesAnExistingTarget_ButNeverTheOpenSource()
        RunSta(Sub()
                   Dim shp As String = SampleShapefile(NewFolder())
                   ' The sidecar is named after the full .shp path; it shows that a refused export
                   ' leaves the source's files alone.
                   File.WriteAllText(shp & ".xml", "<metadata/>")
                   Dim form = OpenForm(shp)
                   Dim target As String = Path.Combine(NewFolder(), "again.shp")
                   Answering(Sub() form.cmdExportOnly.PerformClick(), ChooseFile(target), Ok)
                   ' Exporting again onto the same target raises one more box than the first
                   ' export did, and exporting onto the open source raises two more; each OK
                   ' answers one of them.
                   Answering(Sub() form.cmdExportOnly.PerformClick(), ChooseFile(target), Ok, Ok)
                   Answering(Sub() form.cmdExportOnly.PerformClick(), ChooseFile(shp), Ok, Ok, Ok)
                   Assert.Contains("Das geöffnete Shapefile kann nicht Ziel des Exports sein!", Messages)
                   form.Close()
                   ' Two rows rather than four shows that the second export replaced the target
                   ' instead of appending to it.
                   Assert.Equal(2, ReadBack(target).Rows.Count)
                   Assert.True(File.Exists(shp & ".xml"))
               End Sub)
    End Sub

    <Fact>
    Public Sub Export_RefusesAnEmptyShapefile()
        RunSta(Sub()
                   ' With zero geometries, WriteShapefile falls back to the polygon shape type.
                   Dim form = OpenForm(WriteShapefile(NewFolder(), "empty", {}, {New DbfCharacterField("NAME", 10)}))
                   Answering(Sub() form.cmdExportOnly.PerformClick(), Ok)
                   Answering(Sub() form.cmdCleanShapeFile.PerformClick(), Ok)
                   ' Each button shows the same single box, so the last two recorded texts are
                   ' both the refusal.
                   Assert.Equal({"Shapefile enthält keine Datensätze.", "Shapefile enthält keine Datensätze."}, Messages.Skip(Messages.Count - 2))
                   form.Close()
               End Sub)
    End Sub

End Class
