' Handles the shapefile form's field, index and file-choice actions. Field-type display names are
' mapped into txtEsriType, and buttons add an attribute index, add and fill a "MyID" field from
' the OID field, copy a field with its data, list editable fields and indexes, and export a
' cleaned copy. Most actions work on the shared FeatClass and on the field name held in
' txtFieldName. After changing the schema they call cmdUpdate_Click so the form shows the new
' structure. File dialogs split a chosen path into a folder and a class name, and SelectSourceFile
' fills the source boxes that SelectTargetFile later checks so the open file is not its own export
' target.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports System.IO
Partial Friend Class frmShapefileAccess
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Maps the display name to an esriFieldType member; with Option Strict Off the enum is stored
    ''' as its numeric code in text form. The comparisons are exact and case-sensitive, so any other
    ''' text, including an empty box, falls through to the Raster type.
    ''' </summary>
    Private Sub cboEsriType_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEsriType.TextChanged
        If cboEsriType.Text = "Short Integer" Then
            txtEsriType.Text = esriFieldType.esriFieldTypeSmallInteger
        ElseIf cboEsriType.Text = "Long Integer" Then
            txtEsriType.Text = esriFieldType.esriFieldTypeInteger
        ElseIf cboEsriType.Text = "Float" Then
            txtEsriType.Text = esriFieldType.esriFieldTypeSingle
        ElseIf cboEsriType.Text = "Double" Then
            txtEsriType.Text = esriFieldType.esriFieldTypeDouble
        ElseIf cboEsriType.Text = "String" Then
            txtEsriType.Text = esriFieldType.esriFieldTypeString
        ElseIf cboEsriType.Text = "Date" Then
            txtEsriType.Text = esriFieldType.esriFieldTypeDate
        ElseIf cboEsriType.Text = "Object ID" Then
            txtEsriType.Text = esriFieldType.esriFieldTypeOID
        ElseIf cboEsriType.Text = "Geometry" Then
            txtEsriType.Text = esriFieldType.esriFieldTypeGeometry
        ElseIf cboEsriType.Text = "Blob" Then
            txtEsriType.Text = esriFieldType.esriFieldTypeBlob
        Else
            txtEsriType.Text = esriFieldType.esriFieldTypeRaster
        End If
    End Sub

    ''' <summary>
    ''' Writes the zero-based position of the selected item into txtEsriType, not the enum value the
    ''' text handler maps from the item's name.
    ''' </summary>
    Private Sub cboEsriType_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEsriType.SelectedIndexChanged
        txtEsriType.Text = cboEsriType.SelectedIndex
    End Sub

    ''' <summary>
    ''' Creates an attribute index on the field named in txtFieldName, which must be filled first,
    ''' and refuses if CheckforAttributeIndex already reports one.
    ''' </summary>
    Private Sub cmdAddIndex_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddIndex.Click
        Dim bIndexExists As Boolean
        Dim bCreateIndex As Boolean
        Try
            ' Each status change is followed by Refresh so the label repaints before the next call
            ' blocks the UI thread.
            lblStatus.Text = ""
            lblStatus.Refresh()
            If Len(txtFieldName.Text) > 0 Then
                bIndexExists = CheckforAttributeIndex(FeatClass, txtFieldName.Text)
                If bIndexExists = False Then
                    lblStatus.Text = "Attribut-Index wird erzeugt!"
                    lblStatus.Refresh()
                    bCreateIndex = CreateNewIndex(FeatClass, txtFieldName.Text)
                    If bCreateIndex = False Then
                        lblStatus.Text = ""
                        lblStatus.Refresh()
                        Exit Sub
                    Else
                        ' Reloads the form's view of FeatClass so the new index shows up before
                        ' the success text is set.
                        cmdUpdate_Click(cmdUpdate, New System.EventArgs())
                        lblStatus.Text = "Attribut-Index wurde erzeugt!"
                        lblStatus.Refresh()
                    End If
                Else
                    MsgBox("Attribut-Index bereits vorhanden.")
                    lblStatus.Text = ""
                    lblStatus.Refresh()
                End If
            Else
                MsgBox("Bitte Feldname Doppelklicken, für den Index erstellt werden soll!")
            End If
            Exit Sub
        Catch myCOMException As System.Runtime.InteropServices.COMException
            System.Windows.Forms.MessageBox.Show(myCOMException.ToString, "Warnung", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop)
            Exit Sub
        Catch myException As System.Exception
            System.Windows.Forms.MessageBox.Show(myException.ToString, "Warnung", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Adds a Long Integer field "MyID" and fills it from the OID field, giving each record a
    ''' stored copy of its current ID. Adding the field must succeed before filling is tried, and
    ''' either failure clears the status and stops.
    ''' </summary>
    Private Sub cmdAddUniqueField_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddUniqueField.Click
        Dim FieldsTest As IFields
        Dim FieldTest As IField
        Dim FeatClassCheck As ITable = Nothing
        Dim i As Integer
        Dim bReturn As Boolean
        Dim inClass As IClass
        Dim sName As String
        Dim sFoundID As String
        Dim sNewID As String
        Dim iLength As Integer
        Dim sType As String = ""
        Dim sPrecision As Integer
        Dim sScale As Integer

        sNewID = ""
        sName = ""
        sFoundID = ""
        inClass = Nothing
        FieldsTest = Nothing
        FieldTest = Nothing
        Try
            ' An empty shapefile has nothing to fill, so the work is refused before any schema
            ' change.
            If FeatClass.FeatureCount(Nothing) = 0 Then
                MsgBox("Shapefile enthält keine Datensätze.")
                Exit Sub
            End If
            inClass = FeatClass
            FieldsTest = inClass.Fields
            ' Only the first field of OID type is used; if none is found, sNewID, sName and sType
            ' keep their empty defaults and go to addOneField as they are.
            For i = 0 To FieldsTest.FieldCount - 1
                FieldTest = FieldsTest.Field(i)
                If FieldTest.Type = esriFieldType.esriFieldTypeOID Then
                    sFoundID = FieldTest.Name
                    sNewID = "MyID"
                    iLength = FieldTest.Length
                    sName = sNewID
                    ' The type is handed over as the numeric code of the integer enum member in
                    ' text form, not as the OID type of the source field.
                    sType = CStr(esriFieldType.esriFieldTypeInteger)
                    ' Length, precision and scale come from the OID field, so the new field has
                    ' the same dimensions as the ID it copies.
                    sPrecision = FieldTest.Precision
                    sScale = FieldTest.Scale
                    Exit For
                End If
            Next i
            lblStatus.Text = "Eindeutiges ID-Feld 'MyID' wird erstellt." & Chr(13) & "Bitte warten!"
            lblStatus.Refresh()
            bReturn = addOneField(FeatClass, sNewID, sName, sType, iLength, sPrecision, sScale)
            If bReturn = False Then
                lblStatus.Text = ""
                lblStatus.Refresh()
                Exit Sub
            End If
            lblStatus.Text = "Eindeutiges ID-Feld 'MyID' wird gefüllt." & Chr(13) & "Bitte warten!"
            lblStatus.Refresh()
            ' The OID field is passed as the source and the freshly added "MyID" as the target, so
            ' this step depends on the field having been added just before.
            bReturn = copyFieldValues(FeatClass, sFoundID, sNewID)
            If bReturn = False Then
                lblStatus.Text = ""
                lblStatus.Refresh()
                Exit Sub
            End If
            Call cmdUpdate_Click(cmdUpdate, New System.EventArgs())
            lblStatus.Text = "Erstellung eindeutiges ID-Feld erfolgreich abgeschlossen!"
            lblStatus.Refresh()
            Exit Sub
        Catch myCOMException As System.Runtime.InteropServices.COMException
            System.Windows.Forms.MessageBox.Show(myCOMException.ToString, "Warnung", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop)
            lblStatus.Text = ""
            lblStatus.Refresh()
            Exit Sub
        Catch myException As System.Exception
            System.Windows.Forms.MessageBox.Show(myException.ToString, "Warnung", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop)
            lblStatus.Text = ""
            lblStatus.Refresh()
            Exit Sub
        Finally
            inClass = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Builds one message with the alias name of every editable field, each followed by a carriage
    ''' return, skipping OID and geometry fields. If no field qualifies, an empty message box is
    ''' shown.
    ''' </summary>
    Private Sub cmdChangeableFields_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChangeableFields.Click
        Dim FieldsTest As IFields = Nothing
        Dim FieldTest As IField = Nothing
        Dim FeatClassCheck As IClass = Nothing
        Dim i As Integer
        Dim sFields As String = ""
        Try
            FeatClassCheck = FeatClass
            FieldsTest = FeatClassCheck.Fields
            For i = 0 To FieldsTest.FieldCount - 1
                FieldTest = FieldsTest.Field(i)
                If FieldTest.Type <> esriFieldType.esriFieldTypeOID And FieldTest.Type <> esriFieldType.esriFieldTypeGeometry Then
                    If FieldTest.Editable = True Then
                        sFields = sFields & FieldTest.AliasName & Chr(13)
                    End If
                End If
            Next i
            MsgBox(sFields)
            Exit Sub
        Catch myCOMException As System.Runtime.InteropServices.COMException
            System.Windows.Forms.MessageBox.Show(myCOMException.ToString, "Warnung", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop)
            Exit Sub
        Catch myException As System.Exception
            System.Windows.Forms.MessageBox.Show(myException.ToString, "Warnung", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop)
            Exit Sub
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Walks the non-OID, non-geometry fields and compares each name with strAttributeFrom; with
    ''' Option Strict Off the String-to-Object comparison is resolved at run time.
    ''' </summary>
    Private Sub ChangeFieldStructure(ByRef strAttributeFrom As Object, ByRef strAttributeTo As Object)
        Dim FieldsTest As IFields = Nothing
        Dim FieldTest As IField = Nothing
        Dim FeatClassCheck As IClass = Nothing
        Dim i As Integer
        Dim sChangeableFields As String = ""
        Try
            FeatClassCheck = FeatClass
            FieldsTest = FeatClassCheck.Fields
            For i = 0 To FieldsTest.FieldCount - 1
                FieldTest = FieldsTest.Field(i)
                If FieldTest.Type <> esriFieldType.esriFieldTypeOID And FieldTest.Type <> esriFieldType.esriFieldTypeGeometry Then
                    If FieldTest.Name = strAttributeFrom Then
                        If FieldTest.Editable = True Then
                        End If
                    End If
                End If
            Next i
            MsgBox(sChangeableFields)
            Exit Sub
        Catch myCOMException As System.Runtime.InteropServices.COMException
            System.Windows.Forms.MessageBox.Show(myCOMException.ToString, "Warnung", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop)
            Exit Sub
        Catch myException As System.Exception
            System.Windows.Forms.MessageBox.Show(myException.ToString, "Warnung", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop)
            Exit Sub
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Lists the names of indexes whose fields include neither a geometry field nor an OID field,
    ''' such as the spatial index or the OID index.
    ''' </summary>
    Private Sub cmdChangeableIndexes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChangeableIndexes.Click
        Dim TableCheck As ITable = Nothing
        Dim FieldTest As IField = Nothing
        Dim IndexesTest As IIndexes = Nothing
        Dim IndexTest As IIndex = Nothing
        Dim j As Integer
        Dim i As Integer
        Dim bIndex As Boolean
        Dim sIndex As String = ""
        Try
            TableCheck = FeatClass
            IndexesTest = TableCheck.Indexes
            For j = 0 To IndexesTest.IndexCount - 1
                IndexTest = IndexesTest.Index(j)

                ' The flag is reset for each index; the first geometry or OID field clears it and
                ' ends the inner loop. An index with no fields therefore stays listed.
                bIndex = True
                For i = 0 To IndexTest.Fields.FieldCount - 1
                    FieldTest = IndexTest.Fields.Field(i)

                    If FieldTest.Type = esriFieldType.esriFieldTypeGeometry Or FieldTest.Type = esriFieldType.esriFieldTypeOID Then
                        bIndex = False
                        Exit For
                    End If
                Next i

                If bIndex = True Then
                    sIndex = sIndex & IndexTest.Name & Chr(13)
                End If
            Next j

            MsgBox(sIndex)
            Exit Sub
        Catch myCOMException As System.Runtime.InteropServices.COMException
            System.Windows.Forms.MessageBox.Show(myCOMException.ToString, "Warnung", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop)
            Exit Sub
        Catch myException As System.Exception
            System.Windows.Forms.MessageBox.Show(myException.ToString, "Warnung", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop)
            Exit Sub
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Exports FeatClass through Clean.ExportShape to the folder and name that SelectTargetFile
    ''' puts into txtWspOutString and txtShpOutName. Nothing is exported for an empty shapefile or a
    ''' cancelled dialog.
    ''' </summary>
    Private Sub cmdCleanShapeFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCleanShapeFile.Click
        Dim bDialog As Boolean
        If FeatClass.FeatureCount(Nothing) = 0 Then
            MsgBox("Shapefile enthält keine Datensätze.")
            Exit Sub
        Else
            ' SelectTargetFile must run first: it deletes any old files of the target name and
            ' fills the two output boxes the export reads.
            bDialog = SelectTargetFile("Export Shapefile nach ...")
            If bDialog = True Then
                lblStatus.Text = "Bitte warten! Bereinigung und Export nach " & txtShpOutName.Text
                Clean.ExportShape(FeatClass, "", txtShpOutName.Text, txtWspOutString.Text, True)
                lblStatus.Text = "Export Shapefile nach " & txtShpOutName.Text & " beendet."
            Else
                MsgBox("Kein Shapefilename eingegeben!")
                lblStatus.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True whenever a name was chosen, whether or not the file existed, unless it is the
    ''' open source shapefile or the existing files can't be deleted. Both branches fill
    ''' txtShpOutName and txtWspOutString.
    ''' </summary>
    Private Function SelectTargetFile(ByRef sDialogTitle As String) As Boolean
        Dim DoesItExist As Boolean
        Dim sFilename As String
        With SaveFileDialog1
            .Title = sDialogTitle
            ' Clearing FileName before ShowDialog lets a cancelled dialog be detected by the empty
            ' name, since the dialog's return value is not checked.
            .CheckPathExists = True
            .DefaultExt = "shp"
            .Filter = "Shapefiles files|*.shp"
            .FileName = ""
            .ShowDialog()
            If Len(.FileName) <> 0 Then
                sFilename = .FileName
                'If the file already exists, delete it.
                If FileExists(sFilename) = True Then
                    ' The open source shapefile is never deleted: it can't be its own target.
                    If String.Equals(Path.GetFullPath(sFilename), Path.GetFullPath(Path.Combine(txtWorkSpaceString.Text, txtShapefileName.Text & ".shp")), StringComparison.OrdinalIgnoreCase) Then
                        MsgBox("Das geöffnete Shapefile kann nicht Ziel des Exports sein!")
                        Return False
                    End If
                    ' The path minus its three-letter extension plus "*" deletes every file
                    ' sharing the base name, so "C:\data\roads.shp" removes "C:\data\roads.*",
                    ' including the .dbf and .shx parts. This must happen before the export writes
                    ' to the same name. A file that can't be deleted, e.g. a locked one, stops the
                    ' export with its message.
                    Try
                        Kill(Mid(sFilename, 1, Len(sFilename) - 3) & "*")
                    Catch ex As Exception
                        MsgBox(ex.Message)
                        Return False
                    End Try
                    ' GetClassString turns "C:\data\roads.shp" into "roads.shp", and dropping the
                    ' last four characters leaves "roads". GetWorkspaceString gives "C:\data\",
                    ' with the trailing backslash.
                    txtShpOutName.Text = Mid(GetClassString(.FileName), 1, Len(GetClassString(.FileName)) - 4)
                    txtWspOutString.Text = GetWorkspaceString(.FileName)
                    DoesItExist = True
                Else
                    txtShpOutName.Text = Mid(GetClassString(.FileName), 1, Len(GetClassString(.FileName)) - 4)
                    txtWspOutString.Text = GetWorkspaceString(.FileName)
                    DoesItExist = True
                End If
            Else
                ' Reached when the dialog was cancelled, so the output boxes keep their earlier
                ' values.
                DoesItExist = False
            End If
        End With
        Return DoesItExist
    End Function

    ''' <summary>
    ''' GetAttr raises an error for a missing path, and On Error Resume Next turns that into a
    ''' nonzero Err.Number, leaving the result at its default False. An existing directory also
    ''' yields False, because its Directory bit is set.
    ''' </summary>
    Public Function FileExists(ByRef Filename As String) As Boolean
        Dim attr As Short

        ' Clears any earlier error so a stale Err.Number can't make an existing file look missing.
        Err.Clear()
        On Error Resume Next
        attr = GetAttr(Filename)
        If Err.Number = 0 Then
            If (attr And FileAttribute.Directory) = 0 Then
                FileExists = True
            End If
        End If
        On Error GoTo 0
        Return FileExists
    End Function

    ''' <summary>
    ''' GetAttr throws for a path that does not exist, so that case ends in the general handler,
    ''' which shows a message box before returning False. Dir then confirms that a non-directory
    ''' path matches a file.
    ''' </summary>
    Private Function DoesFileExist(ByRef strFileSpec As String) As Boolean
        'This function tests for the existence of a specified file.
        'It returns True if the file exists and returns False
        'if either it doesn't exist or is a Directory.
        Try
            If (GetAttr(strFileSpec) And FileAttribute.Directory) <> FileAttribute.Directory Then
                DoesFileExist = Len(Dir(strFileSpec)) > 0
            Else
                DoesFileExist = False
            End If
        Catch myCOMException As System.Runtime.InteropServices.COMException
            System.Windows.Forms.MessageBox.Show(myCOMException.ToString, "Warnung", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop)
            DoesFileExist = False
        Catch myException As System.Exception
            System.Windows.Forms.MessageBox.Show(myException.ToString, "Warnung", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop)
            DoesFileExist = False
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Fills the source boxes with the class name without ".shp" and with the folder, and mirrors
    ''' both in tooltips. These boxes are what SelectTargetFile compares an export target against. A
    ''' cancelled dialog leaves them unchanged and returns False.
    ''' </summary>
    Private Function SelectSourceFile(ByRef sDialogTitle As String) As Boolean
        With OpenFileDialog1
            .Title = sDialogTitle
            .DefaultExt = "shp"
            .Filter = "Shapefiles files|*.shp"
            .FileName = ""
            .ShowDialog()
            If Len(.FileName) <> 0 Then
                ' Cutting four characters assumes the chosen name ends in ".shp", which the filter
                ' and DefaultExt make the usual case.
                txtShapefileName.Text = Mid(GetClassString(.FileName), 1, Len(GetClassString(.FileName)) - 4)
                ToolTip1.SetToolTip(txtShapefileName, Mid(GetClassString(.FileName), 1, Len(GetClassString(.FileName)) - 4))
                txtWorkSpaceString.Text = GetWorkspaceString(.FileName)
                ToolTip1.SetToolTip(txtWorkSpaceString, GetWorkspaceString(.FileName))
                SelectSourceFile = True
            Else
                SelectSourceFile = False
            End If
        End With
    End Function

    ''' <summary>
    ''' Returns everything up to and including the last backslash, e.g. "C:\data\roads.shp" gives
    ''' "C:\data\". A name with no backslash falls back to the application path from VB6.GetPath.
    ''' </summary>
    Private Function GetWorkspaceString(ByRef sFileName As String) As String
        Dim nPos As Integer
        nPos = InStrRev(sFileName, "\")
        If nPos = 0 Then
            GetWorkspaceString = VB6.GetPath
        Else
            GetWorkspaceString = VB.Left(sFileName, nPos)
        End If
    End Function

    ''' <summary>
    ''' Returns the part after the last backslash, e.g. "C:\data\roads.shp" gives "roads.shp", or
    ''' the whole string when there is no backslash. The extension is kept, and callers strip it.
    ''' </summary>
    Private Function GetClassString(ByRef sFileName As String) As String
        Dim nPos As Integer
        nPos = InStrRev(sFileName, "\")
        If nPos = 0 Then
            GetClassString = sFileName
        Else
            GetClassString = VB.Right(sFileName, Len(sFileName) - nPos)
        End If
    End Function

    ''' <summary>
    ''' Copies the field chosen in txtFieldName to a new field, creating its structure with
    ''' CopyFeatureClassFields before filling it with CopyFieldsWithData. The second step runs only
    ''' if the first reports success.
    ''' </summary>
    Private Sub cmdCopyField_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCopyField.Click
        Dim bDummy As Boolean
        Dim sNewFieldName As Object
        Try
            lblStatus.Text = ""
            If FeatClass.FeatureCount(Nothing) = 0 Then
                MsgBox("Shapefile enthält keine Datensätze.")
                Exit Sub
            End If
            If Len(txtFieldName.Text) > 0 Then
                sFieldNameFrom = txtFieldName.Text
            Else
                MsgBox("Bitte Feldnamen per Doppelklick auswählen.")
                Exit Sub
            End If
            ' The InputBox is prefilled with the source name. A cancel returns an empty string,
            ' which ends in the "no new name" message.
            sNewFieldName = InputBox("Bitte neuen Feldnamen eingeben!", "Feldname kopieren", sFieldNameFrom, CInt(VB6.TwipsToPixelsX(100)), CInt(VB6.TwipsToPixelsY(100)))
            If Len(sNewFieldName) > 0 Then
                ' Ten characters is the field-name limit of the dBASE table behind a shapefile.
                If Len(sNewFieldName) <= 10 Then
                    sFieldnameTo = sNewFieldName
                    ' The comparison is case-insensitive, so "Area" as a copy of "AREA" is
                    ' rejected.
                    If UCase(sFieldnameTo) <> UCase(sFieldNameFrom) Then
                        bDummy = CopyFeatureClassFields(FeatClass, sFieldNameFrom, sFieldnameTo)
                    Else
                        MsgBox("Feldname existiert bereits. Bitte anderen Namen eingeben!")
                        Exit Sub
                    End If
                    If bDummy = False Then
                        MsgBox("Kopieren von Feldern fehlgeschlagen!")
                        Exit Sub
                    Else
                        bDummy = CopyFieldsWithData(FeatClass, sFieldNameFrom, sFieldnameTo)
                        If bDummy = False Then
                            MsgBox("Kopieren von Feldinhalten fehlgeschlagen!")
                            Exit Sub
                        End If
                    End If
                Else
                    MsgBox("Bitte Feldnamen mit höchstens 10 Zeichen eingeben!")
                    Exit Sub
                End If
            Else
                MsgBox("Sie haben keinen neuen Feldnamen eingegeben. Bearbeitung nicht möglich!")
                Exit Sub
            End If
            lblStatus.Text = "Feld " & sFieldNameFrom & " erfolgreich kopiert!"
            Exit Sub
        Catch myCOMException As System.Runtime.InteropServices.COMException
            System.Windows.Forms.MessageBox.Show(myCOMException.ToString, "Warnung", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop)
            Exit Sub
        Catch myException As System.Exception
            System.Windows.Forms.MessageBox.Show(myException.ToString, "Warnung", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop)
            Exit Sub
        Finally
            ' Runs on every exit, including the early Exit Sub paths and caught errors, so the
            ' form's field list is reloaded even when nothing was copied.
            cmdUpdate_Click(cmdUpdate, New System.EventArgs())
            lblStatus.Refresh()
        End Try
    End Sub

End Class
