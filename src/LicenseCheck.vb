''' <summary>
''' The product's licence: frmActivation stores the activation data it accepted, and nothing else
''' writes it. The update server's address is the setting UpdateServer, which points at this
''' machine unless it is changed.
''' </summary>
Friend Module LicenseCheck

    Private Const LicenseSetting As String = "License"
    Friend Const USER_TO_CONNECT As String = ""
    Friend Const PASS_TO_CONNECT As String = ""

    Friend ReadOnly Property URL_TO_DOWNLOAD_CHANGELOG() As String
        Get
            Return RegistryHelper.ReadStringSetting("UpdateServer", "http://localhost/")
        End Get
    End Property

    Friend Sub WriteStringToLocalReg(ByVal data As String)
        RegistryHelper.WriteStringSetting(LicenseSetting, data)
    End Sub

    Friend Function IsLicensed() As Boolean
        Return RegistryHelper.ReadStringSetting(LicenseSetting, String.Empty) <> String.Empty
    End Function

    ''' <summary>There is one stored licence, whatever name the caller asks for.</summary>
    Friend Function HasLicense(ByVal name As String) As Boolean
        Return IsLicensed()
    End Function

End Module
