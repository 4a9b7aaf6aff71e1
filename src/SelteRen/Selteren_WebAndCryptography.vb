Imports System.Security.Cryptography
Imports System.Text

Namespace SelteRen
''' <summary>
''' Identification of this computer and hashing, for the SelteRen licences.
''' </summary>
Module Selteren_WebAndCryptography

    ''' <summary>
    ''' A stable identifier of this computer: the same on every call and every run.
    ''' </summary>
    Public Function GetComputerUniqueID() As String
        Return Sha256Hex(Environment.MachineName.ToUpperInvariant()).Substring(0, 16)
    End Function

    ''' <summary>
    ''' SHA-256 of the UTF-8 text, as upper-case hexadecimal.
    ''' </summary>
    Public Function Sha256Hex(Text As String) As String
        Using Sha As SHA256 = SHA256.Create()
            Return BitConverter.ToString(Sha.ComputeHash(Encoding.UTF8.GetBytes(Text))).Replace("-", "")
        End Using
    End Function
End Module
End Namespace
