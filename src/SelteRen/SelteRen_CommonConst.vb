Namespace SelteRen
''' <summary>
''' Constants shared by code in the SelteRen namespace, which the Rhino form imports.
''' </summary>
Module SelteRen_CommonConst
    Public Const DBName As String = "SelteRen_License"
    Public Const DBUserID = "<DB_USER_ID>"
    Public Const DBPassword = "<DB_PASSWORD>"

    Public Const LicenseProductKeyMask As String = "AAAAAA-AAAAAA-AAAAAA-AAAAAAaaaaa"
    Public Const SelteRenSqlServerURL As String = "license.vendor.example"
    Public Const SelteRenDomain As String = "www.vendor.example"
End Module
End Namespace
