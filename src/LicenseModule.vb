Module LicenseModule

  ''' <summary>
  '''   The InteractiveStudios.QlmLicenseLib object for managing a product license key allocated through the License Manager (QLM).
  ''' </summary>
  Dim license As New InteractiveStudios.QlmLicenseLib.QlmLicense()
  Public bIsLicensed As Boolean

  ''' <summary>
  '''  Bitwise AND check for determining a condition that signifies no licensing issue.
  ''' </summary>
  ''' <param name="nVal1">Value tested</param>
  ''' <param name="nVal2">Value comparate</param>
  ''' <returns>Returns true if the flags match</returns>
  Private Function IsTrue(ByVal nVal1 As Integer, ByVal nVal2 As Integer) As Boolean

    ' True when either value's bits all lie within the other's, e.g. IsTrue(6, 4) is True since 6
    ' And 4 = 4; a status of 0 matches every flag.
    IsTrue = ((nVal1 And nVal2) = nVal1) Or ((nVal1 And nVal2) = nVal2)

  End Function

  ''' <summary>
  '''   Determine if an end-user has a current valid license for this session.
  ''' </summary>
  Public Function ValidateLicense() As Boolean
    Dim bIsLicensed As Boolean = False

    Try
      Dim nStatus As Integer
      Dim sLicense As String

      Dim sLicenseKey As String = MainForm.qqLicenseKey

      ' You must define first your distributed commercial-ready product to validate license: identify your application in QLM by name
      license.DefineProduct(2, "qqCDR", 1, 0, "YOUR_QLM_ENCRYPTION_KEY", "")

      sLicense = license.ValidateLicense(sLicenseKey)
      nStatus = CInt(license.GetStatus())     ' Check the validity of the license key
      ' These flags are tested before 4 and 2, so any of them makes the key unlicensed whatever
      ' else is set.
      If (IsTrue(nStatus, 8) Or IsTrue(nStatus, 16) Or _
          IsTrue(nStatus, 32) Or IsTrue(nStatus, 256) Or IsTrue(nStatus, 128)) Then
        bIsLicensed = False
      ElseIf (IsTrue(nStatus, 4)) Then
        If (IsTrue(nStatus, 64)) Then
          MsgBox("Valid license key not deteced. Operating in DEMO mode.")
          bIsLicensed = False
        Else

          MessageBox.Show(sLicense)
          bIsLicensed = True

        End If

      ElseIf (IsTrue(nStatus, 2)) Then
        bIsLicensed = True
      End If

      ' The local shadows this field; on an exception this line is skipped and the field keeps its
      ' earlier value.
      LicenseModule.bIsLicensed = bIsLicensed   ' save module variable for quick access elsewhere

    Catch Ex As Exception

      MsgBox("Exception: " & Ex.Message & " Did you copy the IsLicense30.dll to the bin folder?")

    End Try

    Return bIsLicensed
  End Function

End Module
