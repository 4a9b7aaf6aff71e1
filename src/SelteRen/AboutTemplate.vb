Imports System
Imports System.Collections.Generic
Imports Rhino
Imports Rhino.Commands
Imports Rhino.UI
Imports System.IO

Namespace SelteRen
''' <summary>
''' Template for 'About' command
''' In desired plugin, public class should look like:
'''<code>
'''_instance = New YourPlugInCommandClass
'''
'''Public Sub New()
'''    MyBase.New
'''    _instance = Me
'''End Sub
'''
'''Public Shared ReadOnly Property Instance() As YourPlugInCommandClass
'''    Get
'''        Return _instance
'''    End Get
'''End Property
'''
'''Protected Overrides Function RunCommand(doc As RhinoDoc, mode As RunMode) As Result
'''    Return Commands.Result.Success
'''End Function
'''</code>
''' </summary>
Public MustInherit Class Command_About
    Inherits Rhino.Commands.Command

    public MustOverride ReadOnly Property PluginCommercialName as String
    public MustOverride ReadOnly Property PluginChangelogName as String
    public MustOverride ReadOnly Property PluginLicenseStatus As String
    Private Shared _instance As Command_About

    ''' <summary>
    ''' Every construction overwrites the shared field, so Instance returns the most recently
    ''' created subclass instance.
    ''' </summary>
    Public Sub New()
        _instance = Me
    End Sub

    ''' <summary>The only instance of the Command_About command.</summary>
    Public Shared ReadOnly Property Instance() As Command_About
        Get
            Return _instance
        End Get
    End Property

    Public MustOverride Overrides ReadOnly Property EnglishName As String

    Protected Overrides Function RunCommand(doc As RhinoDoc, mode As RunMode) As Result

        'Force Local language
        Dim LngId As Integer = ApplicationSettings.AppearanceSettings.LanguageIdentifier
        ' The UI culture stays changed on this thread after the command returns, because nothing
        ' here restores it.
        System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(LngId)
      
        Dim OnlineSql As New Global.AttributeAnalysis.SelteRen.SelteRen_SqlConnexion("SelteRen_License", "license-db.example", "YOUR_DB_USER", "YOUR_DB_PASSWORD")
        'About message
        Dim Msg as String = AboutTemplate.GetAboutMessage(PluginCommercialName, SelteRen_License.LookForUpdates(OnlineSql, PluginCommercialName, PlugIn.Id), PluginLicenseStatus, PluginChangelogName)

        'List commands
        Msg += PlugIn.GetCommands().Length.ToString() + " available commands:" + Chr(13) + Chr(10) + Chr(13) + Chr(10)
        For Each cmd As Command In PlugIn.GetCommands()
            Msg += cmd.LocalName + Chr(13) + Chr(10)
        Next        
        
        'Display
        If mode = RunMode.Interactive Then
            Dialogs.ShowTextDialog(Msg, "About")
        Else
            ' Scripted runs write to the command line, framed by "***" lines.
            RhinoApp.WriteLine("***" + Chr(13) + Chr(10) + Msg + Chr(13) + Chr(10) + "***")
        End If

        ' Success is returned whatever the update lookup reported.
        Return Commands.Result.Success
    End Function

End Class

''' <summary>
''' General Class For Displaying a "About" Message in Rhino
''' </summary>
Public Module AboutTemplate
    ''' <summary>
    ''' Always returns the built String, even though it is declared as Object.
    ''' </summary>
    Function GetAboutMessage(ByVal PluginCommercialName as string, ByVal UpdateStatus As String, ByVal PluginLicenseStatus As String, ByVal PluginChangelogName As String) As Object

        Dim AboutMessage As String
        AboutMessage = My.Application.Info.AssemblyName + "  -  v" + My.Application.Info.Version.ToString + Chr(13) + Chr(10) + Chr(13) + Chr(10)
        AboutMessage += "Commercial Name:  " + PluginCommercialName + Chr(13) + Chr(10)
        AboutMessage += "Update Status:  " + UpdateStatus + Chr(13) + Chr(10)
        AboutMessage += "Editor:         " + My.Application.Info.Trademark + Chr(13) + Chr(10)
        AboutMessage += "Copyright:      " + My.Application.Info.Copyright + Chr(13) + Chr(10) + Chr(13) + Chr(10)
        
        'License status
        AboutMessage += "License status: " + PluginLicenseStatus + Chr(13) + Chr(10)
        AboutMessage += "Computer ID:    " + Selteren_WebAndCryptography.GetComputerUniqueID() + Chr(13) + Chr(10) + Chr(13) + Chr(10)

        'Add the CHANGELOG
        Dim changelog As String = Path.Combine(My.Application.Info.DirectoryPath, PluginChangelogName)
        ' With no changelog name or no such file, the section is left out silently. Only a read or
        ' cut failure prints the Missing line.
        If Not String.IsNullOrEmpty(PluginChangelogName) AndAlso File.Exists(changelog) Then
            Try
                ' Only the text from the first ">-------" through the end of the first "-------<"
                ' is kept, and the +8 is that marker's length. With the markers at 10 and 50,
                ' Substring(10, 48) takes characters 10 to 57. If the opening marker is missing,
                ' Substring throws and the catch below handles it.
                Dim changelogContent As String = File.ReadAllText(changelog)
                ' Isolate the changelog section from ">-------" to "-------<"
                changelogContent = changelogContent.Substring(changelogContent.IndexOf(">-------"), changelogContent.IndexOf("-------<") + 8 - changelogContent.IndexOf(">-------"))
                AboutMessage += "CHANGELOG:      " + Chr(13) + Chr(10) + changelogContent + Chr(13) + Chr(10) + Chr(13) + Chr(10)
            Catch ex As Exception
                AboutMessage += "CHANGELOG:      Missing!!!" + Chr(13) + Chr(10) + Chr(13) + Chr(10)
            End Try            
        End If

        Return AboutMessage
    End Function


End Module
End Namespace
