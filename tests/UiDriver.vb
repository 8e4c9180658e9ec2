Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports NetTopologySuite.Geometries
Imports NetTopologySuite.IO.Esri
Imports NetTopologySuite.IO.Esri.Dbf.Fields
Imports NetTopologySuite.IO.Esri.Shapefiles.Readers
Imports NetTopologySuite.IO.Esri.Shapefiles.Writers

''' <summary>
''' Runs the form as a user does: each test body runs on its own STA thread, and the modal dialogs
''' that open meanwhile (message boxes, input boxes, file dialogs) are answered in order from a
''' timer on that thread.
''' </summary>
Friend Module UiDriver

    ''' <summary>The texts of the message boxes answered so far in this test.</summary>
    Friend Messages As New List(Of String)

    ''' <summary>
    ''' Runs the body on a new single-threaded apartment thread, which Windows Forms dialogs need,
    ''' and waits for it to finish. An exception inside is kept and thrown again here, wrapped with
    ''' the same message, so xUnit sees the failure on the test's own thread.
    ''' </summary>
    Friend Sub RunSta(ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim thread As New Thread(Sub()
                                     Try
                                         body()
                                     Catch ex As Exception
                                         failure = ex
                                     End Try
                                 End Sub)
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        thread.Join()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>Runs the action; each modal dialog it opens gets the next answer. All answers must be used.</summary>
    Friend Sub Answering(ByVal action As Action, ByVal ParamArray answers() As Action(Of Form))
        ' Answers are used in the order given; seen stops a dialog from being answered again on
        ' later ticks while it is still open.
        Dim pending As New Queue(Of Action(Of Form))(answers)
        Dim seen As New HashSet(Of Form)
        Dim unexpected As String = Nothing
        ' A Windows Forms timer ticks on this thread's message loop, which keeps running while
        ' action blocks in a modal dialog, and that is how dialogs get answered during action.
        Using timer As New System.Windows.Forms.Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           If f.Modal AndAlso f.Visible AndAlso seen.Add(f) Then
                                               ' Only a form with a private string field named
                                               ' msgbox_text counts as a message box and has its
                                               ' text recorded; every other dialog gives Nothing
                                               ' here.
                                               Dim text As String = TryCast(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f), String)
                                               If text IsNot Nothing Then Messages.Add(text)
                                               ' A dialog with no answer left is noted and closed,
                                               ' so the action can finish instead of waiting
                                               ' forever.
                                               If pending.Count = 0 Then
                                                   unexpected = If(text, f.Text)
                                                   f.Close()
                                               Else
                                                   Dim answer As Action(Of Form) = pending.Dequeue()
                                                   ' Answered after the tick returns: Mono fires no tick while one runs, and
                                                   ' an answer may open the next dialog.
                                                   f.BeginInvoke(Sub()
                                                                      Try
                                                                          answer(f)
                                                                      Catch ex As Exception
                                                                          ' An answer that cannot find its control, such as
                                                                          ' Press with no matching button, throws; the dialog
                                                                          ' is then closed and the error is reported after the
                                                                          ' action.
                                                                          unexpected = "no answer fits: " & ex.Message
                                                                          f.Close()
                                                                      End Try
                                                                  End Sub)
                                               End If
                                               ' At most one new dialog is handled per tick.
                                               Exit For
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            ' For modal dialogs, action returns only once they have closed; disposing the timer
            ' then ends answering.
            action()
        End Using
        Assert.True(unexpected Is Nothing, "Unexpected dialog: " & unexpected)
        ' Leftover answers mean fewer dialogs opened than expected: three answers with only two
        ' dialogs opening fail with 1 dialog(s) never opened.
        Assert.True(pending.Count = 0, pending.Count & " dialog(s) never opened")
    End Sub

    Private Function Controls(ByVal parent As Control) As IEnumerable(Of Control)
        ' Walks the whole control tree depth first, each control before its children, so controls
        ' inside panels are found too.
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Controls(c)))
    End Function

    ''' <summary>Presses the dialog's button with this text (ignoring "&amp;" and case).</summary>
    Friend Function Press(ByVal caption As String) As Action(Of Form)
        ' The ampersand marks a mnemonic and is dropped. If no button matches, First throws, and
        ' Answering reports that as no answer fits.
        Return Sub(f) Controls(f).OfType(Of Button)().First(Function(b) String.Equals(b.Text.Replace("&", ""), caption, StringComparison.OrdinalIgnoreCase)).PerformClick()
    End Function

    ''' <summary>
    ''' These are shared answers for the usual message-box buttons.
    ''' </summary>
    Friend ReadOnly Ok As Action(Of Form) = Press("OK")
    Friend ReadOnly Yes As Action(Of Form) = Press("Yes")
    Friend ReadOnly No As Action(Of Form) = Press("No")
    Friend ReadOnly Cancel As Action(Of Form) = Press("Cancel")

    ''' <summary>Types into the input box and presses OK.</summary>
    Friend Function Type(ByVal text As String) As Action(Of Form)
        Return Sub(f)
                   ' The first text box anywhere in the dialog takes the text.
                   Controls(f).OfType(Of TextBox)().First().Text = text
                   Ok(f)
               End Sub
    End Function

    ''' <summary>Enters the path into a file dialog and presses Open or Save.</summary>
    Friend Function ChooseFile(ByVal path As String) As Action(Of Form)
        Return Sub(f)
                   ' The file-name entry is taken as the first editable drop-down whose exact type
                   ' is ComboBox, so derived combo box types are passed over.
                   Controls(f).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso c.GetType() Is GetType(ComboBox)).Text = path
                   Controls(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Open" OrElse b.Text.Replace("&", "") = "Save").PerformClick()
               End Sub
    End Function

    ''' <summary>A new form, opened on the shapefile as the Load handler's dialog opens it.</summary>
    Friend Function OpenForm(ByVal shapefile As String, ByVal ParamArray answers() As Action(Of Form)) As frmShapefileAccess
        ' Clearing here makes Messages hold only the texts recorded since this form opened.
        Messages.Clear()
        MyForm = New frmShapefileAccess
        ' Show runs the Load handler, whose open-file dialog gets the shapefile path first; any
        ' further answers cover the boxes that follow while loading.
        Answering(Sub() MyForm.Show(), {ChooseFile(shapefile)}.Concat(answers).ToArray())
        Return MyForm
    End Function

    Friend Sub DoubleClickField(ByVal form As frmShapefileAccess, ByVal fieldName As String)
        For Each item As ListViewItem In form.lstViewShapeFields.Items
            item.Selected = (item.Text = fieldName)
        Next
        ' OnDoubleClick is protected, so reflection is used to raise the list's DoubleClick event
        ' as a user would. Only the named item is selected, and if no name matches, none is.
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.lstViewShapeFields, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' This only sets the field controls; checks happen when a button is clicked.
    ''' </summary>
    Friend Sub EnterField(ByVal form As frmShapefileAccess, ByVal name As String, ByVal type As String, ByVal length As String, ByVal precision As String, ByVal scale As String)
        form.txtFieldName.Text = name
        form.cboEsriType.Text = type
        form.txtFieldLength.Text = length
        form.txtPrecision.Text = precision
        form.txtScale.Text = scale
    End Sub

    Friend Function Row(ByVal form As frmShapefileAccess, ByVal fieldName As String) As String()
        Dim item As ListViewItem = form.lstViewShapeFields.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(i) i.Text = fieldName)
        ' Sub-item 0 is the field name itself, and Nothing means the field is not in the list.
        Return If(item Is Nothing, Nothing, item.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text).ToArray())
    End Function

    ''' <summary>A new temporary folder for a test's files.</summary>
    Friend Function NewFolder() As String
        ' A GUID in N format gives each call its own folder; the folder is not removed afterwards.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "sfe-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>Writes a shapefile with these dBASE fields, one row of values per geometry.</summary>
    Friend Function WriteShapefile(ByVal folder As String, ByVal name As String, ByVal geometries() As Geometry, ByVal fields() As DbfField, ByVal ParamArray rows()() As Object) As String
        Dim fileName As String = Path.Combine(folder, name & ".shp")
        ' The shape type comes from the first geometry; with none, Polygon is used so that an
        ' empty file can still be written.
        Dim shapeType As ShapeType = If(geometries.Length = 0, ShapeType.Polygon, Shapefile.GetShapeType(geometries(0)))
        Using writer = Shapefile.OpenWrite(fileName, New ShapefileWriterOptions(shapeType, fields))
            For i As Integer = 0 To geometries.Length - 1
                writer.Geometry = geometries(i)
                For j As Integer = 0 To fields.Length - 1
                    ' rows(i) must hold one value per field, in field order; rows beyond the
                    ' number of geometries are never read.
                    writer.Fields(j).Value = rows(i)(j)
                Next
                ' Write stores the current geometry and field values as one record.
                writer.Write()
            Next
        End Using
        Return fileName
    End Function

    ''' <summary>Two 100 x 250 rectangles with a string, an integer and a double column.</summary>
    Friend Function SampleShapefile(ByVal folder As String) As String
        ' Read back, the columns are NAME/20/0, COUNT/9/0 and VALUE/19/8.
        Return WriteShapefile(folder, "sample", {Rectangle(0, 0, 100, 250), Rectangle(200, 0, 100, 250)},
                              {New DbfCharacterField("NAME", 20), New DbfNumericInt32Field("COUNT", 9), New DbfNumericDoubleField("VALUE", 19, 8)},
                              {"first", 1, 1.5}, {"second", 2, 2.25})
    End Function

    Friend ReadOnly Factory As New GeometryFactory()

    Friend Function Rectangle(ByVal x As Double, ByVal y As Double, ByVal width As Double, ByVal height As Double) As Geometry
        ' The ring runs up, right, then down, which is clockwise, the order the shapefile format
        ' uses for outer rings; Rectangle(0, 0, 1, 1) gives (0,0), (0,1), (1,1), (1,0), (0,0).
        Return Factory.CreatePolygon({New Coordinate(x, y), New Coordinate(x, y + height), New Coordinate(x + width, y + height), New Coordinate(x + width, y), New Coordinate(x, y)})
    End Function

    ''' <summary>The file's dBASE columns (name, width, decimals) and the rows' values, read from disk.</summary>
    Friend Function ReadBack(ByVal fileName As String) As (Columns As List(Of String), Rows As List(Of Object()), Geometries As List(Of Geometry))
        Dim columns As New List(Of String)
        Dim rows As New List(Of Object())
        Dim geometries As New List(Of Geometry)
        Using reader = Shapefile.OpenRead(fileName, New ShapefileReaderOptions With {.GeometryBuilderMode = GeometryBuilderMode.IgnoreInvalidShapes})
            ' Each column becomes name/width/decimals, for example VALUE/19/8.
            columns.AddRange(reader.Fields.Select(Function(f) f.Name & "/" & f.Length & "/" & f.NumericScale))
            Do While reader.Read()
                ' Values are in field order, and Geometries shares its index with Rows, so row i
                ' belongs to geometry i.
                rows.Add(reader.Fields.Select(Function(f) f.Value).ToArray())
                geometries.Add(reader.Geometry)
            Loop
        End Using
        Return (columns, rows, geometries)
    End Function

End Module
