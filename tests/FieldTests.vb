''' <summary>
''' Drives field edits through the form's controls and buttons and checks each result twice: on disk
''' through ReadBack, whose column strings read name/width/decimals, and in the form's field list
''' through Row. Each test writes the two-row sample file into a fresh folder and opens it with
''' OpenForm. OpenForm also clears Messages, so Messages.Last and the final entries of Messages
''' belong to the current test. Refused edits are answered with one OK and must leave the file's
''' columns as they were.
''' </summary>
<Collection("UI")>
Public Class FieldTests

    ''' <summary>Picks the field and enters the type Double with precision 12 and scale 2.</summary>
    Private Shared Sub ChangeToDouble(ByVal form As frmShapefileAccess, ByVal fieldName As String)
        ' The field is picked first; type, precision and scale are then set for the later
        ' ExecuteChanges click.
        DoubleClickField(form, fieldName)
        form.cboEsriType.Text = "Double"
        form.txtPrecision.Text = "12"
        form.txtScale.Text = "2"
    End Sub

    <Fact>
    Public Sub AppendField_WritesAnEmptyColumn()
        RunSta(Sub()
                   Dim shp As String = SampleShapefile(NewFolder())
                   Dim form = OpenForm(shp)
                   ' Length 12 and scale 3 appear on disk as width 12 with 3 decimals. Existing
                   ' rows get no value in the new fourth column, so index 3 reads back null.
                   EnterField(form, "NEWF", "Double", "12", "12", "3")
                   form.cmdAppendField.PerformClick()
                   Assert.Equal("Anfügen von Feld NEWF erfolgreich beendet!", form.lblStatus.Text)
                   Dim disk = ReadBack(shp)
                   Assert.Equal("NEWF/12/3", disk.Columns.Last())
                   Assert.Null(disk.Rows(0)(3))
                   ' Sub-item 2 of the field's row is the type shown in the list.
                   Assert.Equal("Double", Row(form, "NEWF")(2))
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub AppendField_RefusesWhatTheShapefileCannotHold()
        RunSta(Sub()
                   Dim shp As String = SampleShapefile(NewFolder())
                   Dim form = OpenForm(shp)
                   ' Each pair holds a name, type, length, precision and scale, plus a fragment of
                   ' the expected message. Precision 5 with Double and precision 8 with Float are
                   ' refused, and precision 0 with Float hits the binary-field rule. LONGERNAME1
                   ' has 11 characters, one over the limit, and a precision of 1x gets the same
                   ' message as a Double precision that is too small.
                   For Each entry In {({"D1", "Double", "8", "5", "2"}, "Wenn Precision <= 6 und Feldtyp = Double"),
                                      ({"F1", "Float", "8", "8", "2"}, "Wenn Precision > 6 und Feldtyp = Float"),
                                      ({"F2", "Float", "8", "0", "0"}, "Binär-Feld"),
                                      ({"S1", "String", "8", "2", "0"}, "Precision und Scale müssen beim Feldtyp String auf 0"),
                                      ({"LONGERNAME1", "String", "8", "0", "0"}, "Bitte Feldnamen mit höchstens 10 Zeichen eingeben!"),
                                      ({"NAME", "String", "8", "0", "0"}, "Feld NAME existiert bereits."),
                                      ({"OID1", "Object ID", "8", "0", "0"}, "kann in einer dBASE-Tabelle nicht gespeichert werden"),
                                      ({"L1", "String", "8a", "0", "0"}, "Bitte Feldlänge eingeben."),
                                      ({"D2", "Double", "12", "1x", "2y"}, "Wenn Precision <= 6 und Feldtyp = Double")}
                       EnterField(form, entry.Item1(0), entry.Item1(1), entry.Item1(2), entry.Item1(3), entry.Item1(4))
                       ' Each refusal opens exactly one message box, and Messages.Last is its
                       ' text.
                       Answering(Sub() form.cmdAppendField.PerformClick(), Ok)
                       Assert.Contains(entry.Item2, Messages.Last())
                   Next
                   ' None of the nine refused fields reached the file.
                   Assert.Equal({"NAME/20/0", "COUNT/9/0", "VALUE/19/8"}, ReadBack(shp).Columns)
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ChangeField_ChangesTheTypeThroughAHelperField_KeepingTheData()
        RunSta(Sub()
                   Dim shp As String = SampleShapefile(NewFolder())
                   Dim form = OpenForm(shp)
                   ChangeToDouble(form, "COUNT")
                   form.ExecuteChanges.PerformClick()
                   Assert.Equal("Ausführen Änderung beendet!", form.lblStatus.Text)
                   Dim disk = ReadBack(shp)
                   ' The changed COUNT now comes last, after VALUE, and its integers read back as
                   ' 1.0 and 2.0 from the third column.
                   Assert.Equal({"NAME/20/0", "VALUE/19/8", "COUNT/12/2"}, disk.Columns)
                   Assert.Equal({1.0, 2.0}, disk.Rows.Select(Function(r) CDbl(r(2))))
                   Assert.Equal("Double", Row(form, "COUNT")(2))
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ChangeField_FromTextThatIsNoNumber_FailsAndLeavesTheSource()
        RunSta(Sub()
                   Dim shp As String = SampleShapefile(NewFolder())
                   Dim form = OpenForm(shp)
                   ChangeToDouble(form, "NAME")
                   ' Text such as first cannot become a Double, so one error box appears and both
                   ' the columns and the values stay as they were.
                   Answering(Sub() form.ExecuteChanges.PerformClick(), Ok)
                   Dim disk = ReadBack(shp)
                   Assert.Equal({"NAME/20/0", "COUNT/9/0", "VALUE/19/8"}, disk.Columns)
                   Assert.Equal({"first", "second"}, disk.Rows.Select(Function(r) r(0)))
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub DeleteFields_DeletesEachSelectedFieldAfterItsYes()
        RunSta(Sub()
                   Dim shp As String = SampleShapefile(NewFolder())
                   Dim form = OpenForm(shp)
                   For Each item As ListViewItem In form.lstViewShapeFields.Items
                       item.Selected = item.Text <> "VALUE"
                   Next
                   ' One confirmation comes per selected field, in list order: Yes deletes NAME
                   ' and No keeps COUNT, yet the run still ends with the finished status.
                   Answering(Sub() form.cmdDeleteFields.PerformClick(), Yes, No)
                   Assert.Equal({"Möchten Sie das Feld NAME wirklich löschen ?", "Möchten Sie das Feld COUNT wirklich löschen ?"}, Messages.Skip(Messages.Count - 2))
                   Assert.Equal({"COUNT/9/0", "VALUE/19/8"}, ReadBack(shp).Columns)
                   Assert.Equal("Löschen beendet!", form.lblStatus.Text)
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub CopyStructure_AddsAnEmptyCopyOfTheField()
        RunSta(Sub()
                   Dim shp As String = SampleShapefile(NewFolder())
                   Dim form = OpenForm(shp)
                   DoubleClickField(form, "NAME")
                   ' The input box asks for the new name; the copy keeps NAME's width of 20 but
                   ' gets no values.
                   Answering(Sub() form.cmdCopyStructure.PerformClick(), Type("NAME2"))
                   Dim disk = ReadBack(shp)
                   Assert.Equal("NAME2/20/0", disk.Columns.Last())
                   Assert.Null(disk.Rows(0)(3))
                   Assert.Equal("Feld NAME erfolgreich kopiert!", form.lblStatus.Text)
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub CopyField_AddsACopyWithItsData()
        RunSta(Sub()
                   Dim shp As String = SampleShapefile(NewFolder())
                   Dim form = OpenForm(shp)
                   DoubleClickField(form, "VALUE")
                   ' Unlike a structure copy, this copy brings the values 1.5 and 2.25 into the
                   ' fourth column.
                   Answering(Sub() form.cmdCopyField.PerformClick(), Type("VALUE2"))
                   Dim disk = ReadBack(shp)
                   Assert.Equal("VALUE2/19/8", disk.Columns.Last())
                   Assert.Equal({1.5, 2.25}, disk.Rows.Select(Function(r) CDbl(r(3))))
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub UniqueField_FillsMyIDFromFID()
        RunSta(Sub()
                   Dim shp As String = SampleShapefile(NewFolder())
                   Dim form = OpenForm(shp)
                   form.cmdAddUniqueField.PerformClick()
                   Assert.Equal("Erstellung eindeutiges ID-Feld erfolgreich abgeschlossen!", form.lblStatus.Text)
                   Dim disk = ReadBack(shp)
                   Assert.Equal("MyID/9/0", disk.Columns.Last())
                   ' The two features get 0 and 1, so numbering starts at zero in file order.
                   Assert.Equal({0, 1}, disk.Rows.Select(Function(r) CInt(r(3))))
                   form.Close()
               End Sub)
    End Sub

End Class
