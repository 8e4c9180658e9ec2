' Stand-in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility.VB6), which is not
' on this machine: the three members the form calls.
Imports System.Drawing

Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Module Support

        ''' <summary>The program's folder, without a trailing separator.</summary>
        Public Function GetPath() As String
            Return System.Windows.Forms.Application.StartupPath
        End Function

        Public Function TwipsToPixelsX(ByVal twips As Double) As Double
            Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                Return twips * g.DpiX / 1440
            End Using
        End Function

        Public Function TwipsToPixelsY(ByVal twips As Double) As Double
            Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                Return twips * g.DpiY / 1440
            End Using
        End Function

    End Module

End Namespace
