''' <summary>The About dialog: names the program and its version.</summary>
Friend Class frmAbout
	Inherits System.Windows.Forms.Form

	Public WithEvents lblProgram As System.Windows.Forms.Label
	Public WithEvents cmdOK As System.Windows.Forms.Button

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

	Private Sub InitializeComponent()
		Me.lblProgram = New System.Windows.Forms.Label
		Me.cmdOK = New System.Windows.Forms.Button
		Me.lblProgram.Location = New System.Drawing.Point(12, 12)
		Me.lblProgram.Size = New System.Drawing.Size(268, 40)
		Me.lblProgram.Text = "ShapeFileEdit - Änderung von ShapeFiles" & vbCrLf & "Version " & g_Version
		Me.cmdOK.Location = New System.Drawing.Point(205, 60)
		Me.cmdOK.Size = New System.Drawing.Size(75, 23)
		Me.cmdOK.Text = "OK"
		Me.AcceptButton = Me.cmdOK
		Me.ClientSize = New System.Drawing.Size(292, 95)
		Me.Controls.Add(Me.lblProgram)
		Me.Controls.Add(Me.cmdOK)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Info"
	End Sub

	Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
		Me.Close()
	End Sub
End Class
