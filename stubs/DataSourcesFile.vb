' Stand-in for ArcObjects' ESRI.ArcGIS.DataSourcesFile: the shapefile workspace factory.
Imports ESRI.ArcGIS.Geodatabase

Namespace ESRI.ArcGIS.DataSourcesFile

    Public Class ShapefileWorkspaceFactory
        Implements IWorkspaceFactory

        ''' <summary>The folder as a shapefile workspace; a missing folder is an error.</summary>
        Public Function OpenFromFile(ByVal fileName As String, ByVal hWnd As Integer) As IWorkspace Implements IWorkspaceFactory.OpenFromFile
            Return New Workspace(fileName)
        End Function
    End Class

End Namespace
