' Declares the about command and the plug-in class. The about command reports the commercial name
' held by its owning plug-in, so both show the same product string. The plug-in stores its
' activation value, licence hash and last update check in application settings. Each setter saves
' the settings straight away. The constructor records the created object as the shared Instance.
Imports Rhino
Namespace AttributeAnalysis
Public Class AA_AboutCommand
    Inherits Global.AttributeAnalysis.SelteRen.Command_About
    Public Overrides ReadOnly Property PluginCommercialName As String
        Get
            ' TryCast returns Nothing when the owning plug-in is not an AttributeAnalysisPlugIn,
            ' and reading the name from Nothing then throws.
            Return TryCast(MyBase.PlugIn, AttributeAnalysisPlugIn).ProductCommercialName
        End Get
    End Property
    Public Overrides ReadOnly Property PluginChangelogName As String
        Get
            Return "AttributeAnalysis-ChangeLog.txt"
        End Get
    End Property
    Public Overrides ReadOnly Property EnglishName As String
        Get
            Return "AttributeAnalysis_About"
        End Get
    End Property
    Public Overrides ReadOnly Property PluginLicenseStatus As String
        Get
            Return "License status unknown (Not implemented yet.)"
        End Get
    End Property
End Class

Public Class AttributeAnalysisPlugIn
    Inherits Global.AttributeAnalysis.SelteRen.Selteren_PluginAbstractClass

    Public Sub New()
        ' Instance stays Nothing until the constructor has run; a later construction replaces it.
        _instance = Me
    End Sub

    Private Shared _instance As AttributeAnalysisPlugIn
    Public Shared ReadOnly Property Instance() As AttributeAnalysisPlugIn
        Get
            Return _instance
        End Get
    End Property

    Public Overrides Property Protected_LastValidActivation As String
        Get
            Return My.Settings.Protected_LastValidActivation
        End Get
        Set(value As String)
            My.Settings.Protected_LastValidActivation = value
            ' Saving inside the setter writes the new value to disk at the moment it is assigned.
            My.Settings.Save()
        End Set
    End Property
    Public Overrides Property OfflineLicenseHash As String
        Get
            Return My.Settings.OfflineLicenseHash
        End Get
        Set(value As String)
            My.Settings.OfflineLicenseHash = value
            My.Settings.Save()
        End Set
    End Property
    Public Overrides Property LastUpdateCheck As Date
        Get
            Return My.Settings.LastUpdateCheck
        End Get
        Set(value As Date)
            My.Settings.LastUpdateCheck = value
            My.Settings.Save()
        End Set
    End Property
    Public Overrides ReadOnly Property ProductCommercialName As String
        Get
            Return "Attribute Analysis 2.x"
        End Get
    End Property
    Public Overrides ReadOnly Property Logo As Drawing.Icon
        Get
            Return My.Resources.logo_plugin_analysis
        End Get
    End Property

End Class
End Namespace
