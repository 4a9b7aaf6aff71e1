' Downloads a public address-lookup page and returns the first dotted four-number match in it, or
' "Unknown" if anything fails.
Imports Rhino
Module SelteRen_License_Rhino
    Public Function GetExternalIp() As String
        Try
            Dim myExternalIpAddress As String = New Net.WebClient().DownloadString("http://checkip.dyndns.org/")
            myExternalIpAddress = New Text.RegularExpressions.Regex("\d{1,3}\.\d{1,3}\.\d{1,3}\.\d{1,3}").Matches(myExternalIpAddress)(0).ToString()
            Return myExternalIpAddress
        Catch
            Return "Unknown"
        End Try
    End Function
End Module
