''' <summary>
''' The product's own licence key material. None is shipped: mLicense_MY is never set, so
''' LicenseFile.encryptkey uses its placeholder key.
''' </summary>
Module MyPasswords
    Public mLicense_MY As String = Nothing
    Public Const const_Password As String = ""
End Module
