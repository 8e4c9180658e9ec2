Imports ESRI.ArcGIS.esriSystem

''' <summary>
''' Asks ArcGIS's licence manager for the first available product of the list and checks out the
''' extensions. LicenseMessage tells what was asked and what the licence manager answered.
''' </summary>
Friend Class LicenseInitializer

    Private m_AoInit As AoInitialize
    Private m_Message As String = ""

    ''' <summary>
    ''' Products are tried in list order, and only the first one whose Initialize returns
    ''' esriLicenseCheckedOut is kept. All later products are skipped, and every extension must then
    ''' check out or the result is False. An empty product list gives False, with only the final
    ''' message.
    ''' </summary>
    Friend Function InitializeApplication(ByVal productCodes() As esriLicenseProductCode, ByVal extensionCodes() As esriLicenseExtensionCode) As Boolean
        m_AoInit = New AoInitialize
        m_Message = ""
        For Each product As esriLicenseProductCode In productCodes
            Dim status As esriLicenseStatus = m_AoInit.IsProductCodeAvailable(product)
            ' Initialize runs only for an available product. Otherwise the availability status is
            ' logged and the next product is tried.
            If status = esriLicenseStatus.esriLicenseAvailable Then status = m_AoInit.Initialize(product)
            m_Message &= "Produkt " & product.ToString() & ": " & status.ToString() & vbCrLf
            If status = esriLicenseStatus.esriLicenseCheckedOut Then
                For Each extension As esriLicenseExtensionCode In extensionCodes
                    status = m_AoInit.CheckOutExtension(extension)
                    m_Message &= "Erweiterung " & extension.ToString() & ": " & status.ToString() & vbCrLf
                    ' The first extension that fails ends the run. Later extensions are not tried,
                    ' and the product stays initialized.
                    If status <> esriLicenseStatus.esriLicenseCheckedOut Then Return False
                Next
                Return True
            End If
        Next
        m_Message &= "Keine Lizenz verfügbar."
        Return False
    End Function

    Friend Function LicenseMessage() As String
        Return m_Message
    End Function

    Friend Sub ShutdownApplication()
        ' The field is cleared afterwards, so a second call does nothing.
        If m_AoInit IsNot Nothing Then m_AoInit.Shutdown()
        m_AoInit = Nothing
    End Sub

End Class
