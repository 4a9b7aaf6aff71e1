''' <summary>The licence server stand-in never holds a licence: every check here must refuse.</summary>
Public Class LicenseTests
    ''' <summary>
    ''' Load writes the key and email here and clears them in its Finally, so other tests start from
    ''' empty settings.
    ''' </summary>
    Private Shared ReadOnly Settings As Global.AttributeAnalysis.My.MySettings = Global.AttributeAnalysis.My.MySettings.Default
    Public Shared ReadOnly Server As New SelteRen_SqlConnexion("SelteRen_License", "license-db.example", "YOUR_DB_USER", "YOUR_DB_PASSWORD")
    ''' <summary>
    ''' Every call through this connexion fails to connect, and its error messages quote this server
    ''' text as given.
    ''' </summary>
    Public Shared ReadOnly Unreachable As New SelteRen_SqlConnexion("SelteRen_License", "localhost;Port=1", "nobody", "none")

    Private Function Load(key As String, email As String, ByRef message As String) As String
        Settings.ProductKey = key
        Settings.ActivationEmail = email
        Dim code As Rhino.PlugIns.LoadReturnCode, loadMessage As String = ""
        Try
            Dim printed = Capture(Sub() code = PlugIn.Load(loadMessage))
            ' Every Load in these tests must be refused this way, whatever path the refusal takes.
            Assert.Equal(Rhino.PlugIns.LoadReturnCode.ErrorNoDialog, code)
            message = loadMessage
            Return printed
        Finally
            Settings.ProductKey = ""
            Settings.ActivationEmail = ""
        End Try
    End Function

    <Fact>
    Public Sub TheLoadRefusesAKeyUnknownToTheServerAndRunsNothingAfterTheCheck()
        Dim message As String = ""
        Dim printed = Load("ABCDEF-ABCDEF-ABCDEF-ABCDEF", "user@example.org", message)
        Assert.Contains("No license of Attribute Analysis 2.x matches the product key ABCDEF-ABCDEF-ABCDEF-ABCDEF", message)
        ' A refused load stops before the update check, the alias registration and the command
        ' registration.
        Assert.DoesNotContain("Checking updates", printed)
        Assert.Null(Rhino.ApplicationSettings.CommandAliasList.GetMacro("TK_AttributeAnalysis"))
        Assert.Equal("Unknown command: AttributeAnalysis" & vbLf, Capture(Sub() Rhino.PlugIns.PlugInHost.RunCommand("AttributeAnalysis", New RhinoDoc(), RunMode.Scripted)))
    End Sub

    <Fact>
    Public Sub TheLoadRefusesWhenTheRegisterWindowIsCancelled()
        Dim message As String = ""
        ' An empty key and email make the load open the register window, which this answer
        ' cancels.
        AnswerNextDialog(Sub(f) DirectCast(f, SelteRenLicenseRegisterForm).ButtonCancel.PerformClick())
        Load("", "", message)
        Assert.Contains("License registration cancelled", message)
    End Sub

    <Fact>
    Public Sub AnUnreachableServerRefusesWithoutTheMatchingOfflineHash()
        Dim key = "ABCDEF-ABCDEF-ABCDEF-ABCDEF", email = "user@example.org", response = "", lastValid = "2026-01-01", hash = "0123456789ABCDEF"
        ' The server cannot be reached, and this hash does not match the key, email and date
        ' given, so the offline fallback refuses too.
        Assert.False(SelteRen_License.SelteRenLicenseIsValid(Unreachable, key, "Attribute Analysis 2.x", PlugIn.Id, email, Nothing, response, lastValid, hash))
        Assert.Contains("License server unreachable and no offline license", response)
        Assert.Contains("Check your firewall and whitelist ""localhost;Port=1""", response)
        ' The ByRef hash is returned unchanged after the refusal.
        Assert.Equal("0123456789ABCDEF", hash)
    End Sub

    <Fact>
    Public Sub LookForUpdatesSaysUpToDateNewerOrFailed()
        Assert.Equal("Attribute Analysis 2.x is up to date (v2.0.0.0)", SelteRen_License.LookForUpdates(Server, "Attribute Analysis 2.x", PlugIn.Id))
        ' REPLACE INTO adds or overwrites the "Newer product" row with latest version 9.1, so the
        ' next lookup reports a newer version.
        Server.WriteDataBase("REPLACE INTO products VALUES (@name, @plugin, '9.1', 99)", True, New Dictionary(Of String, Object) From {{"@name", "Newer product"}, {"@plugin", PlugIn.Id.ToString()}})
        Assert.Equal("Version 9.1 is available at www.vendor.example", SelteRen_License.LookForUpdates(Server, "Newer product", PlugIn.Id))
        ' A failed lookup returns the SQL error text after the "Update check failed:" heading,
        ' instead of throwing.
        Assert.StartsWith("Update check failed:" & vbCrLf & "Error with SQL function ReadDatabase()", SelteRen_License.LookForUpdates(Unreachable, "Attribute Analysis 2.x", PlugIn.Id))
    End Sub

    <Fact>
    Public Sub AboutDescribesThePlugInOnTheCommandLineOrInAWindow()
        Dim result As Result
        ' A scripted run prints the about text on the command line.
        Dim scripted = Run(Command(Of AA_AboutCommand)(), New RhinoDoc(), result)
        Assert.Equal(Result.Success, result)
        For Each expected In {"***", "AttributeAnalysis  -  v2.0.0", "Commercial Name:  Attribute Analysis 2.x", "Update Status:  Attribute Analysis 2.x is up to date",
                              "License status: License status unknown", "Computer ID:    " & Selteren_WebAndCryptography.GetComputerUniqueID(),
                              "CHANGELOG:      " & vbCrLf & ">-------", "v2.0.0.0" & vbLf & " - Colours", "-------<", "3 available commands:", "AttributeAnalysis_About", "TK_SetLicenseMode"}
            Assert.Contains(expected, scripted)
        Next

        Dim shown As String = Nothing
        ' An interactive run shows the text in a window instead, whose first control is the
        ' read-only text box.
        AnswerNextDialog(Sub(f)
                             shown = f.Controls(0).Text
                             f.Close()
                         End Sub)
        Dim interactive = Run(Command(Of AA_AboutCommand)(), New RhinoDoc(), result, RunMode.Interactive)
        Assert.Equal("", interactive)
        Assert.Contains("Commercial Name:  Attribute Analysis 2.x", shown)
    End Sub

    <Fact>
    Public Sub TheLicenseModeIsKeptAndDecidesWhetherShutdownReleasesTheActivation()
        ' The mode in force before the test is kept so the Finally can restore it.
        Dim original = SelteRen_License.LicenseShouldBeReleasedOnLeave(False)
        Settings.ProductKey = "SHUTDOWN-KEY"
        Settings.ActivationEmail = "shutdown@example.org"
        Try
            For Each releases In {True, False}
                If SelteRen_License.LicenseShouldBeReleasedOnLeave(False) <> releases Then
                    ' The first typed line flips the SelteRenLicenseMode toggle, and the empty
                    ' second line ends the option prompt. The command runs only when the mode
                    ' differs, so each pass ends in the wanted mode.
                    Run(Command(Of Selteren_SetLicenseModeCommand)(), New RhinoDoc(), Nothing, typed:="SelteRenLicenseMode" & vbLf & vbLf)
                End If
                ' The test passes the opposite value as the argument and still expects the stored
                ' mode.
                Assert.Equal(releases, SelteRen_License.LicenseShouldBeReleasedOnLeave(Not releases))
                Dim activation As New Dictionary(Of String, Object) From {{"@email", "shutdown@example.org"}, {"@key", "SHUTDOWN-KEY"}, {"@computer", Selteren_WebAndCryptography.GetComputerUniqueID()}}
                ' An activation for this computer is inserted before each shutdown, so the row
                ' count afterwards shows whether shutdown released it.
                Server.WriteDataBase("REPLACE INTO activations (email, product_key, store_id, computer_id) VALUES (@email, @key, 1, @computer)", True, activation)
                PlugIn.Shutdown()
                Dim sqlError As String = ""
                Dim left = Server.ReadDataBase("SELECT CAST(COUNT(*) AS CHAR) AS n FROM activations WHERE email = @email AND product_key = @key AND computer_id = @computer", "n", sqlError, Parameters:=activation)
                If sqlError <> "" Then Throw New Exception(sqlError)
                Assert.Equal(If(releases, "0", "1"), left.Single())
            Next
        Finally
            SelteRen_License.SetLicenseMode(original)
            Settings.ProductKey = ""
            Settings.ActivationEmail = ""
        End Try
    End Sub
End Class
