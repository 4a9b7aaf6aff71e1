' Command that asks whether floating licenses are released when Rhino closes, then stores the
' answer. It starts the toggle from SelteRen_License.LicenseShouldBeReleasedOnLeave(False), shows
' one option prompt, and passes the toggle's final value to SelteRen_License.SetLicenseMode.
Imports Rhino
Imports Rhino.Commands
Imports Rhino.Input
Imports Rhino.Input.Custom

Namespace SelteRen
Public Class Selteren_SetLicenseModeCommand
    Inherits Rhino.Commands.Command

    Sub New()
    End Sub

    Private Shared _instance As Selteren_SetLicenseModeCommand
    Public Shared ReadOnly Property Instance() As Selteren_SetLicenseModeCommand
        Get
            Return _instance
        End Get
    End Property

    Public Overrides ReadOnly Property Id As Guid
        Get
            Return System.Guid.Parse("9E3E19D8-9FE6-4D0B-94C4-D3E85F48C7D5")
        End Get
    End Property

    Public Overrides ReadOnly Property EnglishName() As String
        Get
            Return "TK_SetLicenseMode"
        End Get
    End Property

    Protected Overrides Function RunCommand(doc As RhinoDoc, mode As RunMode) As Rhino.Commands.Result
        Dim go As New GetOption()
        go.SetCommandPrompt("Release licenses when rhino is closing (Floating licenses): ")

        ' The toggle's first label is used for False and the second for True, so a CurrentValue of
        ' True means release on close.
        Dim optionLicenseMode As New OptionToggle(SelteRen_License.LicenseShouldBeReleasedOnLeave(False), "False", "True")
        go.AddOptionToggle("SelteRenLicenseMode", optionLicenseMode)
        go.Get()
        ' The value is stored whatever go.Get() returned, so pressing Enter or cancelling keeps
        ' the toggle's starting value.
        SelteRen_License.SetLicenseMode(optionLicenseMode.CurrentValue)


        Return Rhino.Commands.Result.Success
    End Function
End Class
End Namespace
