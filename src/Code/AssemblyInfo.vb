''' <summary>
''' The product's logo, licence type and footer note, read from Web.config's appSettings.
''' </summary>
Public Class AssemblyInfo

    ''' <summary>The logo's file name under Img/.</summary>
    Public Shared Function GetProductLogo() As String
        Return ConfigurationManager.AppSettings("ProductLogo")
    End Function

    ''' <summary>The licence type, written as the footer's CSS class.</summary>
    Public Shared Function GetLicenseType() As String
        Return ConfigurationManager.AppSettings("LicenseType")
    End Function

    Public Shared Function GetApplicationFooterNote() As String
        Return ConfigurationManager.AppSettings("ApplicationFooterNote")
    End Function

End Class
