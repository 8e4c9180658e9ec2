' Stand-in for ArcObjects' ESRI.ArcGIS.esriSystem: the licence types and IClone.
' AoInitialize stands in for ArcGIS's licence server, which can't be had here: it always refuses.
Namespace ESRI.ArcGIS.esriSystem

    Public Enum esriLicenseProductCode
        esriLicenseProductCodeEngine = 10
        esriLicenseProductCodeBasic = 40
        esriLicenseProductCodeStandard = 50
        esriLicenseProductCodeAdvanced = 60
    End Enum

    Public Enum esriLicenseExtensionCode
        esriLicenseExtensionCodeSpatialAnalyst = 1
    End Enum

    Public Enum esriLicenseStatus
        esriLicenseAvailable = 10
        esriLicenseNotLicensed = 20
        esriLicenseUnavailable = 30
        esriLicenseCheckedOut = 70
    End Enum

    Public Interface IClone
        Function Clone() As IClone
    End Interface

    ''' <summary>Licence stand-in: no product and no extension is ever available.</summary>
    Public Class AoInitialize
        Public Function IsProductCodeAvailable(ByVal productCode As esriLicenseProductCode) As esriLicenseStatus
            Return esriLicenseStatus.esriLicenseNotLicensed
        End Function

        Public Function Initialize(ByVal productCode As esriLicenseProductCode) As esriLicenseStatus
            Return esriLicenseStatus.esriLicenseNotLicensed
        End Function

        Public Function CheckOutExtension(ByVal extensionCode As esriLicenseExtensionCode) As esriLicenseStatus
            Return esriLicenseStatus.esriLicenseUnavailable
        End Function

        Public Sub Shutdown()
        End Sub
    End Class

End Namespace
