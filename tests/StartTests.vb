''' <summary>
''' Checks the program's start-up refusal and its about dialog, answering their modal boxes with
''' Answering.
''' </summary>
<Collection("UI")>
Public Class StartTests

    <Fact>
    Public Sub Start_ShowsLicenceRefusal_AndNeverShowsTheForm()
        RunSta(Sub()
                   ' Messages is cleared here because no OpenForm call does it, and Single needs
                   ' the licence box to be the only message.
                   Messages.Clear()
                   Answering(Sub() modBegin.Main(), Ok)
                   Assert.Contains("could not initialize with the correct ArcGIS license", Messages.Single())
                   ' The refusal stops start-up before the form is shown or even gets a window
                   ' handle.
                   Assert.False(MyForm.Visible)
                   Assert.False(MyForm.IsHandleCreated)
               End Sub)
    End Sub

    <Fact>
    Public Sub Info_OpensTheAboutDialog_AndClosesIt()
        RunSta(Sub()
                   Dim form = OpenForm(SampleShapefile(NewFolder()))
                   Dim title As String = Nothing
                   Answering(Sub() form.cmdInfo.PerformClick(), Sub(f)
                                                                    ' The title and the first label are read before OK
                                                                    ' closes the dialog.
                                                                    title = f.Text & "|" & f.Controls.OfType(Of Label)().First().Text
                                                                    Press("OK")(f)
                                                                End Sub)
                   Assert.StartsWith("Info|ShapeFileEdit", title)
                   Assert.Contains(g_Version, title)
                   Assert.False(Application.OpenForms.OfType(Of frmAbout)().Any(Function(f) f.Visible))
                   form.Close()
               End Sub)
    End Sub

End Class
