' Stand-in for ArcObjects' ESRI.ArcGIS.Catalog and ESRI.ArcGIS.CatalogUI (ArcCatalog's dataset dialog).
' Only Clean.GetShapefile names these types; the dialog is a plain stand-in that opens nothing.
Imports ESRI.ArcGIS.Geodatabase

Namespace ESRI.ArcGIS.Catalog

    Public Interface IGxObjectFilter
    End Interface

    Public Interface IGxDataset
        ReadOnly Property Dataset As IDataset
    End Interface

    Public Interface IEnumGxObject
        Sub Reset()
        Function [Next]() As IGxDataset
    End Interface

    Public Class GxFilterShapefiles
        Implements IGxObjectFilter
    End Class

End Namespace

Namespace ESRI.ArcGIS.CatalogUI

    Public Interface IGxDialog
        WriteOnly Property ObjectFilter As Catalog.IGxObjectFilter
        Property Title As String
        Function DoModalOpen(ByVal parentWindow As Integer, ByRef selection As Catalog.IEnumGxObject) As Boolean
    End Interface

    ''' <summary>Plain stand-in for ArcCatalog's dialog: it shows nothing and selects nothing.</summary>
    Public Class GxDialog
        Implements IGxDialog

        Public WriteOnly Property ObjectFilter As Catalog.IGxObjectFilter Implements IGxDialog.ObjectFilter
            Set(ByVal value As Catalog.IGxObjectFilter)
            End Set
        End Property

        Public Property Title As String Implements IGxDialog.Title

        Public Function DoModalOpen(ByVal parentWindow As Integer, ByRef selection As Catalog.IEnumGxObject) As Boolean Implements IGxDialog.DoModalOpen
            selection = Nothing
            Return False
        End Function
    End Class

End Namespace
