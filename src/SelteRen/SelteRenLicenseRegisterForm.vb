Namespace SelteRen
''' <summary>
''' Asks for the e-mail and the product key of a licence; Cancel refuses the licence.
''' </summary>
Public Class SelteRenLicenseRegisterForm

    Sub New(ByVal Logo As Drawing.Icon, ByVal ProductCommercialName As String)
        InitializeComponent()
        Me.Text = ProductCommercialName & " - License registration"
        Me.MaskedTextBoxProductKey.Mask = LicenseProductKeyMask
        If Not Logo Is Nothing Then
            Me.Icon = Logo
        End If
    End Sub

End Class
End Namespace
