' Loading of a Rhino plug-in is gated on a license check against a remote SQL-backed license
' store. OnLoad validates the saved product key and activation email and, on success, runs a
' weekly update check, the subclass hook and alias registration in that order. OnShutdown can
' release the license for this computer. Subclasses supply the product name, last-activation and
' offline-hash strings and the last update-check date, which the base passes to the license calls.
Option Strict Off
Imports Rhino
Imports Rhino.Commands

Namespace SelteRen
Public MustInherit Class Selteren_PluginAbstractClass
    Inherits Rhino.PlugIns.PlugIn

    Public MustOverride Property Protected_LastValidActivation As String
    ''' <summary>
    ''' Email and key live in application settings, and each assignment saves the settings straight
    ''' away rather than waiting for shutdown.
    ''' </summary>
    Private Property ActivationEmail As String
        Get
            Return My.Settings.ActivationEmail
        End Get
        Set(value As String)
            My.Settings.ActivationEmail = value
            My.Settings.Save()
        End Set
    End Property
    Private Property ProductKey As String
        Get
            Return My.Settings.ProductKey
        End Get
        Set(value As String)
            My.Settings.ProductKey = value
            My.Settings.Save()
        End Set
    End Property

    Public MustOverride ReadOnly Property ProductCommercialName As String

    ''' <summary>
    ''' Nothing in this class assigns _Logo, so Logo returns Nothing unless a subclass overrides it.
    ''' </summary>
    Private _Logo As System.Drawing.Icon = Nothing
    ''' <summary>
    ''' Asset to be inluded in a License Register window, such as productseller webpage banner.
    ''' </summary>
    Public Overridable ReadOnly Property Logo As System.Drawing.Icon
        Get
            Return _Logo
        End Get
    End Property

    ''' <summary>
    ''' This hook runs only after validation succeeds, and before the command aliases are added.
    ''' </summary>
    Protected Overridable Sub OnLoadAfterLicenseValidation()
        'Your commands on load here
    End Sub


    Public Overrides ReadOnly Property LoadTime As Rhino.PlugIns.PlugInLoadTime
        Get
            Return Rhino.PlugIns.PlugInLoadTime.WhenNeededIgnoreDockingBars
        End Get
    End Property
    Protected NotOverridable Overrides Function OnLoad(ByRef errorMessage As String) As Rhino.PlugIns.LoadReturnCode
        Dim connexion As New SelteRen_SqlConnexion("SelteRen_License", "license-server.example", "license_client", "<DB_PASSWORD>")
        ' On failure resp becomes the host's error message; on success any non-empty text is
        ' echoed to the command line.
        Dim resp As String = ""
        If SelteRen_License.SelteRenLicenseIsValid(connexion,
                                               ProductKey, ProductCommercialName, Me.Id, ActivationEmail, Logo, resp,
                                               Protected_LastValidActivation, OfflineLicenseHash) = False Then
            ' Failing validation stops the load before the subclass hook and command aliases run;
            ' the host reports why.
            errorMessage = resp
            Return Rhino.PlugIns.LoadReturnCode.ErrorNoDialog
        Else
            If String.IsNullOrEmpty(resp) = False Then RhinoApp.WriteLine(resp)

            ' The strict comparison means a check made 8 days ago triggers a new one, while one
            ' made exactly 7 days ago does not; a default Date value always triggers.
            If Date.Today - LastUpdateCheck > New TimeSpan(7, 0, 0, 0) Then
                RhinoApp.Write("Checking updates... ")
                RhinoApp.WriteLine(SelteRen_License.LookForUpdates(connexion,
                                                                 ProductCommercialName, Me.Id))
                LastUpdateCheck = Date.Today
            End If

            OnLoadAfterLicenseValidation()

            RhinoFunctions.AddCommandAliasesWithPrefix(Me, "TK_")

            Return Rhino.PlugIns.LoadReturnCode.Success
        End If
    End Function

    Public MustOverride Property OfflineLicenseHash As String
    Public MustOverride Property LastUpdateCheck As Date

    Protected NotOverridable Overrides Sub OnShutdown()
        ' The store ID is looked up first because deactivation needs it along with this computer's
        ' unique ID.
        If SelteRen_License.LicenseShouldBeReleasedOnLeave(False) Then
            Dim resp As String = ""
            Dim lic_ID As Integer = SelteRen_License.GetProductStoreID(
                                New SelteRen_SqlConnexion("SelteRen_License", "license-server.example", "license_client", "<DB_PASSWORD>"),
                                ProductCommercialName,
                                Me.Id,
                                resp)
            SelteRen_License.DeactivateSelteRenLicense(ActivationEmail, ProductKey, lic_ID, Selteren_WebAndCryptography.GetComputerUniqueID)
        End If

        ' The base shutdown runs whether or not the license was released.
        MyBase.OnShutdown()
    End Sub
End Class
End Namespace
