' Stand-in for Rhino's RhinoCommon (Rhino, the host CAD program, can't run here): commands,
' plug-ins, and PlugInHost, which does with a plug-in assembly what Rhino does.
Imports System.Reflection
Imports Rhino.ApplicationSettings
Imports Rhino.Commands
Imports Rhino.PlugIns

Namespace Rhino.Commands
    Public Enum Result
        Success
        Cancel
        [Nothing]
        Failure
        UnknownCommand
    End Enum

    Public Enum RunMode
        Interactive
        Scripted
    End Enum

    Public MustInherit Class Command
        Friend owner As PlugIn

        ''' <summary>Taken from the class's Guid attribute, as Rhino does.</summary>
        Public Overridable ReadOnly Property Id As Guid
            Get
                Return Me.GetType().GUID
            End Get
        End Property
        Public MustOverride ReadOnly Property EnglishName As String
        Public Overridable ReadOnly Property LocalName As String
            Get
                Return EnglishName
            End Get
        End Property
        Public ReadOnly Property PlugIn As PlugIn
            Get
                Return owner
            End Get
        End Property
        Protected Overridable ReadOnly Property CommandContextHelpUrl As String
            Get
                Return ""
            End Get
        End Property

        Protected MustOverride Function RunCommand(doc As RhinoDoc, mode As RunMode) As Result
        Friend Function Run(doc As RhinoDoc, mode As RunMode) As Result
            Return RunCommand(doc, mode)
        End Function
    End Class
End Namespace

Namespace Rhino.PlugIns
    Public Enum LoadReturnCode
        Success
        ErrorShowDialog
        ErrorNoDialog
    End Enum

    Public Enum PlugInLoadTime
        Disabled
        AtStartup
        WhenNeeded
        WhenNeededIgnoreDockingBars
        WhenNeededOrOptionsDialog
    End Enum

    Public MustInherit Class PlugIn
        Friend ReadOnly Commands As New List(Of Command)

        ''' <summary>Taken from the plug-in assembly's Guid attribute, as Rhino does.</summary>
        Public ReadOnly Property Id As Guid
            Get
                Return New Guid(Me.GetType().Assembly.GetCustomAttribute(Of Runtime.InteropServices.GuidAttribute)().Value)
            End Get
        End Property
        Public Function GetCommands() As Command()
            Return Commands.ToArray()
        End Function
        Public Overridable ReadOnly Property LoadTime As PlugInLoadTime
            Get
                Return PlugInLoadTime.WhenNeeded
            End Get
        End Property
        Public Shared Function PathFromId(pluginId As Guid) As String
            Return PlugInHost.Created.Find(Function(p) p.Id = pluginId)?.GetType().Assembly.Location
        End Function

        Protected Overridable Function OnLoad(ByRef errorMessage As String) As LoadReturnCode
            Return LoadReturnCode.Success
        End Function
        Protected Overridable Sub OnShutdown()
        End Sub
        Friend Function Load(ByRef errorMessage As String) As LoadReturnCode
            Return OnLoad(errorMessage)
        End Function
        Friend Sub Shutdown()
            OnShutdown()
        End Sub
    End Class

    ''' <summary>
    ''' Rhino's part: creates a plug-in and its commands from the assembly, loads it, runs the
    ''' commands of loaded plug-ins by name or alias, and shuts them down when the program ends.
    ''' </summary>
    Public NotInheritable Class PlugInHost
        Friend Shared ReadOnly Created As New List(Of PlugIn)
        Private Shared ReadOnly Loaded As New List(Of PlugIn)

        ''' <summary>The plug-in of the assembly, with each of its commands, created once.</summary>
        Friend Shared Function Create(plugInAssembly As Assembly) As PlugIn
            Dim existing = Created.Find(Function(p) p.GetType().Assembly Is plugInAssembly)
            If existing IsNot Nothing Then Return existing
            Dim concrete = plugInAssembly.GetTypes().Where(Function(t) Not t.IsAbstract).ToList()
            Dim plugIn = DirectCast(Activator.CreateInstance(concrete.First(Function(t) t.IsSubclassOf(GetType(PlugIn)))), PlugIn)
            Created.Add(plugIn)
            For Each t In concrete.Where(Function(c) c.IsSubclassOf(GetType(Command)))
                Dim cmd = DirectCast(Activator.CreateInstance(t), Command)
                cmd.owner = plugIn
                plugIn.Commands.Add(cmd)
            Next
            Return plugIn
        End Function

        ''' <summary>
        ''' LoadTime is never consulted: the plug-in is loaded at once, where Rhino loads a
        ''' WhenNeeded plug-in only when one of its commands is first used.
        ''' </summary>
        Public Shared Function Load(plugInPath As String, ByRef message As String) As LoadReturnCode
            Dim plugIn = Create(Assembly.LoadFrom(plugInPath))
            Dim code = plugIn.Load(message)
            If code = LoadReturnCode.Success Then Loaded.Add(plugIn)
            Return code
        End Function

        Public Shared Function RunCommand(name As String, doc As RhinoDoc, mode As RunMode) As Result
            ' An alias's macro is taken as one command name, not run as a macro of commands as
            ' Rhino does, so only an alias naming exactly one command works.
            Dim englishName = If(CommandAliasList.GetMacro(name), name)
            Dim cmd = Loaded.SelectMany(Function(p) p.Commands).FirstOrDefault(Function(c) String.Equals(c.EnglishName, englishName, StringComparison.OrdinalIgnoreCase))
            If cmd Is Nothing Then
                RhinoApp.WriteLine("Unknown command: " & name)
                Return Result.UnknownCommand
            End If
            Return cmd.Run(doc, mode)
        End Function

        Public Shared Sub Shutdown()
            Loaded.ForEach(Sub(p) p.Shutdown())
            Loaded.Clear()
        End Sub
    End Class
End Namespace
