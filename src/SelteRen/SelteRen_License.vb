Namespace SelteRen
''' <summary>
''' Licence and update checks against the SelteRen licence server.
''' </summary>
Public Module SelteRen_License

    ''' <summary>
    ''' Checks the licence of the product for this key and e-mail, asking for them first when none
    ''' is stored. A valid licence records this computer's activation and the date and offline hash
    ''' of this check; when the server can't be reached, only a stored offline hash that matches
    ''' this key, this computer and the stored date is accepted.
    ''' </summary>
    Public Function SelteRenLicenseIsValid(connexion As SelteRen_SqlConnexion, ByRef ProductKey As String, ProductCommercialName As String, PluginId As Guid, ByRef ActivationEmail As String, Logo As Drawing.Icon, ByRef response As String, ByRef Protected_LastValidActivation As String, ByRef OfflineLicenseHash As String) As Boolean
        If String.IsNullOrEmpty(ProductKey) OrElse String.IsNullOrEmpty(ActivationEmail) Then
            Using RegisterForm As New SelteRenLicenseRegisterForm(Logo, ProductCommercialName)
                If RegisterForm.ShowDialog(RhinoFunctions.RhinoMainWindowsRef()) <> DialogResult.OK Then
                    response = "License registration cancelled: " & ProductCommercialName & " is not loaded."
                    Return False
                End If
                ActivationEmail = RegisterForm.TextBoxEmail.Text
                ProductKey = RegisterForm.MaskedTextBoxProductKey.Text
            End Using
        End If

        Dim ComputerID As String = Selteren_WebAndCryptography.GetComputerUniqueID()
        Dim WaitingForm As New SelteRenWaitingForm(Logo, "Checking the license of " & ProductCommercialName, "Connecting to the license server...", 2)
        WaitingForm.Show()
        Try
            Dim SqlError As String = ""
            WaitingForm.DisplayStepName = "Reading the license..."
            Dim Licenses As List(Of String) = connexion.ReadDataBase("SELECT CAST(licenses.id AS CHAR) AS id FROM licenses JOIN products ON products.store_id = licenses.store_id WHERE products.name = @name AND products.plugin_id = @plugin AND licenses.product_key = @key AND licenses.email = @email", "id", SqlError,
                Parameters:=New Dictionary(Of String, Object) From {{"@name", ProductCommercialName}, {"@plugin", PluginId.ToString()}, {"@key", ProductKey}, {"@email", ActivationEmail}})

            If Not String.IsNullOrEmpty(SqlError) Then
                WaitingForm.DisplayStepName = "Checking the offline license..."
                If Not String.IsNullOrEmpty(OfflineLicenseHash) AndAlso OfflineLicenseHash = OfflineHash(ProductKey, ComputerID, Protected_LastValidActivation) Then
                    response = "License server unreachable: offline license of " & ProductCommercialName & ", last checked on " & Protected_LastValidActivation
                    Return True
                End If
                response = "License server unreachable and no offline license of " & ProductCommercialName & " for this computer:" & SqlError
                Return False
            End If

            If Licenses.Count = 0 Then
                response = "No license of " & ProductCommercialName & " matches the product key " & ProductKey & " and the e-mail " & ActivationEmail & "."
                Return False
            End If

            WaitingForm.DisplayStepName = "Recording the activation of this computer..."
            connexion.WriteDataBase("REPLACE INTO activations (email, product_key, store_id, computer_id, ip) VALUES (@email, @key, @store, @computer, @ip)", True,
                New Dictionary(Of String, Object) From {{"@email", ActivationEmail}, {"@key", ProductKey}, {"@store", GetProductStoreID(connexion, ProductCommercialName, PluginId, SqlError)}, {"@computer", ComputerID}, {"@ip", GetExternalIp()}})
            Protected_LastValidActivation = Date.Today.ToString("yyyy-MM-dd")
            OfflineLicenseHash = OfflineHash(ProductKey, ComputerID, Protected_LastValidActivation)
            response = "License " & Licenses(0) & " of " & ProductCommercialName & " is valid for " & ActivationEmail & "."
            Return True
        Finally
            WaitingForm.Close()
        End Try
    End Function

    Private Function OfflineHash(ProductKey As String, ComputerID As String, LastValidActivation As String) As String
        Return Selteren_WebAndCryptography.Sha256Hex(ProductKey & "|" & ComputerID & "|" & LastValidActivation)
    End Function

    ''' <summary>
    ''' Compares this plug-in's version with the latest one that the server lists for the product.
    ''' </summary>
    Public Function LookForUpdates(connexion As SelteRen_SqlConnexion, ProductCommercialName As String, PluginId As Guid) As String
        Dim SqlError As String = ""
        Dim Versions As List(Of String) = ReadProduct(connexion, "latest_version", ProductCommercialName, PluginId, SqlError)
        If Not String.IsNullOrEmpty(SqlError) Then Return "Update check failed:" & SqlError
        If Versions.Count = 0 Then Return "Update check failed: " & ProductCommercialName & " is not listed on the server."

        Dim CurrentVersion As Version = Reflection.Assembly.GetExecutingAssembly().GetName().Version
        If New Version(Versions(0)) > CurrentVersion Then
            Return "Version " & Versions(0) & " is available at " & SelteRenDomain
        End If
        Return ProductCommercialName & " is up to date (v" & CurrentVersion.ToString() & ")"
    End Function

    ''' <summary>
    ''' The store id of the product, or -1 when the server does not list it (response then says why).
    ''' </summary>
    Public Function GetProductStoreID(connexion As SelteRen_SqlConnexion, ProductCommercialName As String, PluginId As Guid, ByRef response As String) As Integer
        Dim StoreIDs As List(Of String) = ReadProduct(connexion, "store_id", ProductCommercialName, PluginId, response)
        If StoreIDs.Count = 0 Then
            response += vbCrLf & ProductCommercialName & " is not listed on the license server."
            Return -1
        End If
        Return CInt(StoreIDs(0))
    End Function

    ''' <summary>
    ''' One column of the product's row on the server, as text.
    ''' </summary>
    Private Function ReadProduct(connexion As SelteRen_SqlConnexion, Column As String, ProductCommercialName As String, PluginId As Guid, ByRef ErrorMessage As String) As List(Of String)
        Return connexion.ReadDataBase("SELECT CAST(" & Column & " AS CHAR) AS " & Column & " FROM products WHERE name = @name AND plugin_id = @plugin", Column, ErrorMessage,
            Parameters:=New Dictionary(Of String, Object) From {{"@name", ProductCommercialName}, {"@plugin", PluginId.ToString()}})
    End Function

    ''' <summary>
    ''' Removes this computer's activation of the licence, silently.
    ''' </summary>
    Public Sub DeactivateSelteRenLicense(ActivationEmail As String, ProductKey As String, LicenseID As Integer, ComputerID As String)
        Dim connexion As New SelteRen_SqlConnexion(DBName, SelteRenSqlServerURL, DBUserID, DBPassword)
        connexion.WriteDataBase("DELETE FROM activations WHERE email = @email AND product_key = @key AND store_id = @store AND computer_id = @computer", True,
            New Dictionary(Of String, Object) From {{"@email", ActivationEmail}, {"@key", ProductKey}, {"@store", LicenseID}, {"@computer", ComputerID}})
    End Sub

    ''' <summary>
    ''' The user's choice, kept between runs, to release the licence when Rhino closes (floating licence).
    ''' </summary>
    Public Function LicenseShouldBeReleasedOnLeave(DefaultValue As Boolean) As Boolean
        Return CBool(GetSetting("SelteRen", "License", "ReleaseOnLeave", DefaultValue.ToString()))
    End Function

    Public Sub SetLicenseMode(Value As Boolean)
        SaveSetting("SelteRen", "License", "ReleaseOnLeave", Value.ToString())
    End Sub
End Module
End Namespace
