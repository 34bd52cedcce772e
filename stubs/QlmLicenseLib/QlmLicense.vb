''' <summary>
''' Stand-in for the commercial InteractiveStudios.QlmLicenseLib licence library, which no package
''' registry serves. Being a licence check's stand-in it always refuses: whatever product and key it
''' is given, GetStatus answers a status that LicenseModule.ValidateLicense treats as unlicensed.
''' </summary>
Public Class QlmLicense

  ' The flag that LicenseModule.ValidateLicense reads as an invalid key.
  Private Const StatusInvalid As Integer = 8

  Public Sub DefineProduct(ByVal productId As Integer, ByVal productName As String, ByVal majorVersion As Integer, _
                           ByVal minorVersion As Integer, ByVal encryptionKey As String, ByVal productGuid As String)
  End Sub

  Public Function ValidateLicense(ByVal licenseKey As String) As String
    Return "The license key was refused."
  End Function

  Public Function GetStatus() As Integer
    Return StatusInvalid
  End Function

End Class
