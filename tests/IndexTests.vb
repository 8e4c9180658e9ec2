''' <summary>
''' Checks attribute and spatial indexes through the form's buttons and field list. Most tests
''' change an index, then close the form and open the file again in a new one, so the flags shown
''' come from what the file holds and not from the first form's state. Sub-item 6 of a field's row
''' reads True or False for its attribute index, and lblSpatialIndex reports the spatial index. A
''' repeated add, or a delete with nothing to remove, must open one box, which is answered with OK.
''' </summary>
<Collection("UI")>
Public Class IndexTests

    Private Shared Sub AddIndex(ByVal form As frmShapefileAccess, ByVal fieldName As String)
        DoubleClickField(form, fieldName)
        form.cmdAddIndex.PerformClick()
    End Sub

    ''' <summary>Closes the form and opens the shapefile again in a new one.</summary>
    Private Shared Function Reopen(ByVal form As frmShapefileAccess, ByVal shp As String) As frmShapefileAccess
        form.Close()
        Return OpenForm(shp)
    End Function

    <Fact>
    Public Sub AddAttributeIndex_ShowsInHasIndexAfterReopen_AndIsNotAddedTwice()
        RunSta(Sub()
                   Dim shp As String = SampleShapefile(NewFolder())
                   Dim form = OpenForm(shp)
                   AddIndex(form, "NAME")
                   Assert.Equal("Attribut-Index wurde erzeugt!", form.lblStatus.Text)
                   form = Reopen(form, shp)
                   ' Only NAME got an index, so COUNT's flag stays False.
                   Assert.Equal("True", Row(form, "NAME")(6))
                   Assert.Equal("False", Row(form, "COUNT")(6))
                   DoubleClickField(form, "NAME")
                   Answering(Sub() form.cmdAddIndex.PerformClick(), Ok)
                   ' Indexing NAME a second time is refused with a box instead of creating another
                   ' index.
                   Assert.Equal("Attribut-Index bereits vorhanden.", Messages.Last())
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub DeleteAttributeIndex_RemovesTheFieldsIndex()
        RunSta(Sub()
                   Dim shp As String = SampleShapefile(NewFolder())
                   Dim form = OpenForm(shp)
                   AddIndex(form, "NAME")
                   AddIndex(form, "COUNT")
                   DoubleClickField(form, "NAME")
                   ' Only the index of the field just double-clicked goes away; COUNT keeps its
                   ' own.
                   form.cmdDeleteSingleIndex.PerformClick()
                   form = Reopen(form, shp)
                   Assert.Equal("False", Row(form, "NAME")(6))
                   Assert.Equal("True", Row(form, "COUNT")(6))
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub DeleteAllAttributeIndexes_KeepsTheSpatialIndex_AndSaysSo()
        RunSta(Sub()
                   Dim shp As String = SampleShapefile(NewFolder())
                   Dim form = OpenForm(shp)
                   AddIndex(form, "NAME")
                   AddIndex(form, "COUNT")
                   form.cmdCreateSpatialIndex.PerformClick()
                   Dim statuses As New List(Of String)
                   ' Statuses are collected as they change, because the status left after the
                   ' click may differ from the one saying all indexes were deleted.
                   AddHandler form.lblStatus.TextChanged, Sub() statuses.Add(form.lblStatus.Text)
                   form.cmdDeleteIndexes.PerformClick()
                   Assert.Contains("Sämtliche Indizes wurden gelöscht!", statuses)
                   form = Reopen(form, shp)
                   ' Every field's flag is False while the spatial index is still reported.
                   Assert.All(form.lstViewShapeFields.Items.Cast(Of ListViewItem)(), Sub(i) Assert.Equal("False", i.SubItems(6).Text))
                   Assert.Equal("Spatial-Index vorhanden!", form.lblSpatialIndex.Text)
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub AddSpatialIndex_LastsAfterReopen_AndIsNotAddedTwice()
        RunSta(Sub()
                   Dim shp As String = SampleShapefile(NewFolder())
                   Dim form = OpenForm(shp)
                   form.cmdCreateSpatialIndex.PerformClick()
                   ' Right after creation the label ends with a full stop; after reopening, the
                   ' same state is shown with an exclamation mark.
                   Assert.Equal("Spatial-Index vorhanden.", form.lblSpatialIndex.Text)
                   form = Reopen(form, shp)
                   Assert.Equal("Spatial-Index vorhanden!", form.lblSpatialIndex.Text)
                   Answering(Sub() form.cmdCreateSpatialIndex.PerformClick(), Ok)
                   Assert.Equal("Shapefile hat bereits Spatial-Index.", Messages.Last())
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub DeleteSpatialIndex_RemovesIt_AndRefusesWhereThereIsNone()
        RunSta(Sub()
                   Dim shp As String = SampleShapefile(NewFolder())
                   Dim form = OpenForm(shp)
                   form.cmdCreateSpatialIndex.PerformClick()
                   form.cmdDeleteSpatialIndex.PerformClick()
                   ' The label reads the same right after deletion and after reopening.
                   Assert.Equal("Spatial-Index nicht vorhanden.", form.lblSpatialIndex.Text)
                   form = Reopen(form, shp)
                   Assert.Equal("Spatial-Index nicht vorhanden.", form.lblSpatialIndex.Text)
                   Answering(Sub() form.cmdDeleteSpatialIndex.PerformClick(), Ok)
                   Assert.Equal("Kein Spatial-Index vorhanden!", Messages.Last())
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ChangeableIndexes_ListsTheAttributeIndexesOnly()
        RunSta(Sub()
                   Dim shp As String = SampleShapefile(NewFolder())
                   Dim form = OpenForm(shp)
                   AddIndex(form, "NAME")
                   form.cmdCreateSpatialIndex.PerformClick()
                   Answering(Sub() form.cmdChangeableIndexes.PerformClick(), Ok)
                   ' Each listed name ends in a carriage return. The spatial index made just
                   ' before is not listed, so only NAME appears.
                   Assert.Equal("NAME" & Chr(13), Messages.Last())
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub DeleteField_WithAnIndex_RemovesBoth()
        RunSta(Sub()
                   Dim shp As String = SampleShapefile(NewFolder())
                   Dim form = OpenForm(shp)
                   AddIndex(form, "NAME")
                   AddIndex(form, "COUNT")
                   For Each item As ListViewItem In form.lstViewShapeFields.Items
                       item.Selected = item.Text = "NAME"
                   Next
                   Answering(Sub() form.cmdDeleteFields.PerformClick(), Yes)
                   form = Reopen(form, shp)
                   ' Row returns Nothing once the field is gone, and the listing then shows only
                   ' COUNT, so NAME's index went with its field.
                   Assert.Null(Row(form, "NAME"))
                   Answering(Sub() form.cmdChangeableIndexes.PerformClick(), Ok)
                   Assert.Equal("COUNT" & Chr(13), Messages.Last())
                   form.Close()
               End Sub)
    End Sub

End Class
