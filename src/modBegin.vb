' Starts the application by securing an ArcGIS license and then either hands focus to an instance
' that is already running or runs the main shapefile form. Every form that gets opened is
' registered in a shared FormsCollection, and ExitApplication closes them from last to first
' before ending the message loop. The Win32 declarations serve a single purpose: finding a
' top-level window by its caption so that it can be restored and brought to the front. ReleaseCOM
' drops every runtime reference that is held on a COM object.
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Version

Module modBegin
    ''' <summary>
    ''' Holds a separate initializer that only checks for a Standard license; Main shuts it down on
    ''' every path.
    ''' </summary>
    Private m_AOLicenseInitializer1 As New LicenseInitializer()
    Friend m_AOLicenseInitializer As New LicenseInitializer()
    Friend MyForm As New frmShapefileAccess
    ''' <summary>
    ''' Holds the forms registered through RegisterLoadedForm, which ExitApplication later empties.
    ''' </summary>
    Friend oApplicationFormsCollection As New modBegin.FormsCollection
    Private Declare Function FindWindowA Lib "user32" _
    (ByVal lpClassName As String, _
    ByVal lpWindowName As String) As Int32

    Private Declare Function GetParent Lib "user32" _
        (ByVal hwnd As Int32) As Int32

    Private Declare Function GetWindow Lib "user32" _
        (ByVal hwnd As Int32, _
        ByVal wCmd As Int32) As Int32

    Private Declare Function GetWindowTextA Lib "user32" _
        (ByVal hwnd As Int32, _
        ByVal lpString As String, _
        ByVal cch As Int32) As Int32

    Private Declare Function IsIconic Lib "user32" _
        (ByVal hwnd As Int32) As Int32

    Private Declare Sub SetForegroundWindow _
        Lib "user32" (ByVal hwnd As Int32)

    Private Declare Sub ShowWindow _
        Lib "user32" (ByVal hwnd As Int32, _
        ByVal nCmdShow As Int32)
    Friend IsActivated As Boolean = False
    Friend g_Version As String = "10.0.0.0"

    <STAThread()> Friend Sub Main()

        'Initialize the Standard license.
        With m_AOLicenseInitializer1
            ' If the Standard product is unavailable, the application stops here, before the
            ' second initializer is even tried.
            If Not .InitializeApplication(New esriLicenseProductCode() {esriLicenseProductCode.esriLicenseProductCodeStandard}, New esriLicenseExtensionCode() {}) Then
                MsgBox(m_AOLicenseInitializer1.LicenseMessage() & vbCrLf & vbCrLf & "This application could not initialize with the correct ArcGIS license and will shutdown.")
                m_AOLicenseInitializer1.ShutdownApplication()
                Return
            End If
        End With

        'Initialize the application with one of the available license configurations.
        With m_AOLicenseInitializer
            ' Accepts the first product in this list that can be initialized, with no extensions.
            If Not .InitializeApplication(New esriLicenseProductCode() {esriLicenseProductCode.esriLicenseProductCodeEngine, _
                                                                        esriLicenseProductCode.esriLicenseProductCodeBasic, _
                                                                        esriLicenseProductCode.esriLicenseProductCodeStandard, _
                                                                        esriLicenseProductCode.esriLicenseProductCodeAdvanced}, _
                                                                        New esriLicenseExtensionCode() {}) Then
                MsgBox(m_AOLicenseInitializer.LicenseMessage() & vbCrLf & vbCrLf & "This application could not initialize with the correct ArcGIS license and will shutdown.")
                m_AOLicenseInitializer.ShutdownApplication()
                Return
            End If
        End With


        'check if the application is already running
        Dim Process() As Process = Diagnostics.Process.GetProcessesByName(Diagnostics.Process.GetCurrentProcess.ProcessName)
        ' The current process is one of the matches, so an upper bound above zero means at least
        ' one other process shares the name.
        If UBound(Process) > 0 Then
            PrevActivate()
        Else
            'Do work here - Application.DoEvents causes re-entrancy.
            Try
                'load user forms
                RegisterLoadedForm(MyForm)
                ' Blocks until the main form closes; the cleanup below runs only after the message
                ' loop ends.
                Application.Run(MyForm)

                ExitApplication()

                'Shutdown the application.
                m_AOLicenseInitializer.ShutdownApplication()
            Catch ex As COMException
                ' COM failures and all other exceptions are both shown to the user rather than
                ' rethrown, and execution then continues to the final shutdown.
                MessageBox.Show(ex.ToString, "Warnung", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Catch ex As Exception
                MessageBox.Show(ex.ToString, "Warnung", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
            End Try
        End If

        ' This runs on both the activation path and the normal path, but not when licensing fails,
        ' because those paths return early.
        m_AOLicenseInitializer1.ShutdownApplication()

    End Sub
    'add loaded form to collection
    Friend Sub RegisterLoadedForm(ByVal oForm As System.Windows.Forms.Form)
        oApplicationFormsCollection.Add(oForm)
    End Sub

    'Close all forms in form collection
    Friend Sub ExitApplication()
        Dim oForm As Form
        While oApplicationFormsCollection.Count > 0
            ' Always takes the last index, so removing an entry never shifts the position of any
            ' form still left to close.
            oForm = oApplicationFormsCollection.Item((oApplicationFormsCollection.Count - 1))
            'remove the form from the collection
            oApplicationFormsCollection.Remove((oApplicationFormsCollection.Count - 1))
            'close the form
            oForm.Close()
        End While

        ' Ends the message loop once every registered form has been closed.
        Application.Exit()
    End Sub

    Public Sub PrevActivate(Optional ByVal Title As String = "")

        '
        'Check if an instance of Current Application exists
        'If true the Previous instance will be activated
        '

        Dim Process() As Process = Diagnostics.Process.GetProcessesByName(Diagnostics.Process.GetCurrentProcess.ProcessName)
        ' Exits when this process is the only one with its name.
        If UBound(Process) <= 0 Then
            Exit Sub
        Else
            ' Whatever caption was passed in is replaced by this fixed one.
            Title = "ShapeFileEdit"
            'Activate Previous Instance of APP
            ApplActivate(Title)
        End If

    End Sub

    ''' <summary>
    ''' A numeric argument is treated as a window handle; any other value is converted to a handle
    ''' by a caption search first.
    ''' </summary>
    Public Sub ApplActivate(ByVal Appl)
        ' Determine if the argument is a string or an integer because
        ' an integer represents a window's handle.
        If Not IsNumeric(Appl) Then Appl = ApplHandle(Appl)
        ' If the window is iconic (minimized), restore it.
        If IsIconic(Appl) Then ShowWindow(Appl, 9) 'SW_RESTORE = 9
        ' Set the input focus to the window.
        SetForegroundWindow((Appl))
    End Sub

    Public Function ApplHandle(ByVal Caption As String) As Integer
        Dim H As Integer
        Dim WithName As Object
        ' Tries each listed class name in order, and the final Nothing lets FindWindowA match a
        ' window of any class.
        For Each WithName In New _
          Object() {"ThunderRT5MDIForm", _
                    "ThunderRT6MDIForm", _
                    "ThunderRT5Form", _
                    "ThunderRT6Form", Nothing}
            H = GetHandle(WithName, Caption)
            If H <> 0 Then Exit For
        Next
        ' Returns 0 if no class produced a match.
        ApplHandle = H
    End Function

    Public Function GetHandle(ByVal ClassName As String, ByVal Caption As String) As Integer
        Dim H As Integer
        Dim I As Integer
        Dim Buf As String
        Dim FullCaption As String
        ' The fast path needs an exact, full caption match.
        H = FindWindowA(ClassName, Caption)
        If H <> 0 Then
            GetHandle = H
            Exit Function
        End If
        ' the window wasn't found.
        Caption = UCase(Trim(Caption))
        ' Starts from the first window of the class without a caption filter. The GetWindow call
        ' below then steps to the next window in z-order, so later candidates are not restricted
        ' to this class.
        H = FindWindowA(ClassName, vbNullString)
        ' succeed only if the application's caption
        ' begins with Caption.
        Do Until H = 0
            ' we're interested only in top-level windows,
            ' so check to see if GetParent is 0.
            If GetParent(H) = 0 Then
                Buf = Space(255)
                I = GetWindowTextA(H, Buf, 255)
                Buf = UCase(Left(Buf, I))
                If Buf = Caption Then Exit Do
                If Buf Like Caption & " - *" Then Exit Do
            End If
            ' check for another window.
            H = GetWindow(H, 2)
            ' GW_HWNDNEXT = 2
        Loop
        ' Returns 0 once the walk runs off the end without a match.
        GetHandle = H
    End Function

    ''' <summary>
    ''' A list that is typed to Windows Forms on top of CollectionBase's untyped storage.
    ''' </summary>
    Friend Class FormsCollection
        Inherits System.Collections.CollectionBase
        Default Public ReadOnly Property Item(ByVal iIndex As Integer) As System.Windows.Forms.Form
            Get
                Dim oForm As System.Windows.Forms.Form
                oForm = _
                   CType(List.Item(iIndex), System.Windows.Forms.Form)

                Return oForm

            End Get

        End Property

        Public Sub Add(ByVal oForm As System.Windows.Forms.Form)
            List.Add(oForm)
        End Sub

        ''' <summary>
        ''' Rejects any index outside 0 through Count-1 with an ArgumentException before removing
        ''' the entry.
        ''' </summary>
        Public Sub Remove(ByVal iIndex As Integer)
            If iIndex < 0 Then
                Throw New ArgumentException("iIndex " & iIndex & "Must Be a Non-Negative Value")
            ElseIf iIndex > (Count - 1) Then
                Throw New ArgumentException("iIndex (" & iIndex & ") Must Be <= The Form Count (" & Count & ")")

            End If
            List.RemoveAt(iIndex)

        End Sub
    End Class
    Friend Sub ReleaseCOM(ByVal comObj As Object)
        Dim result As Integer = 0
        ' Objects that are no COM objects have no reference count to release.
        If Not System.Runtime.InteropServices.Marshal.IsComObject(comObj) Then Exit Sub
        ' ReleaseComObject returns the remaining reference count, so the loop repeats until no
        ' references are left.
        Do
            result = System.Runtime.InteropServices.Marshal.ReleaseComObject(comObj)
        Loop While result > 0
    End Sub
End Module
