Imports Rhino
Imports Rhino.DocObjects

Namespace SelteRen
''' <summary>
''' Helpers around Rhino objects, shared by the SelteRen plug-ins.
''' </summary>
Module RhinoFunctions

    ''' <summary>
    ''' The keys of the object's user text.
    ''' </summary>
    Public Function GetUserStrings(obj As RhinoObject) As String()
        Return obj.Attributes.GetUserStrings().AllKeys
    End Function

    ''' <summary>
    ''' The value of the key in the object's user text, or DefaultValue when the key is missing.
    ''' </summary>
    Public Function GetUserString(obj As RhinoObject, Key As String, DefaultValue As String) As String
        Dim Value As String = obj.Attributes.GetUserString(Key)
        If Value Is Nothing Then Return DefaultValue
        Return Value
    End Function

    ''' <summary>
    ''' Rhino's main window, to own the plug-in's dialogs.
    ''' </summary>
    Public Function RhinoMainWindowsRef() As IWin32Window
        Return RhinoApp.MainWindow()
    End Function

    ''' <summary>
    ''' Count distinct colours of evenly spread hues, skipping the hue nearest to each colour of ColorsToAvoid.
    ''' </summary>
    Public Function CreateUniqueColors(Count As Integer, ColorsToAvoid As List(Of Color)) As List(Of Color)
        Dim UniqueColors As New List(Of Color)
        Dim Slots As Integer = Count + ColorsToAvoid.Count
        Dim AvoidedSlots As List(Of Integer) = ColorsToAvoid.Select(Function(c) CInt(Math.Round(c.GetHue() / 360 * Slots)) Mod Slots).ToList()
        For i As Integer = 0 To Slots - 1
            If UniqueColors.Count = Count Then Exit For
            If Not AvoidedSlots.Contains(i) Then UniqueColors.Add(New Rhino.Display.ColorHSL(i / Slots, 1, 0.5).ToArgbColor())
        Next
        Return UniqueColors
    End Function

    ''' <summary>
    ''' For each object inside a block definition, the block instance of the document that holds it.
    ''' </summary>
    Public Function GetInstanceobjectsParents(doc As RhinoDoc) As Dictionary(Of Guid, InstanceObject)
        Dim Parents As New Dictionary(Of Guid, InstanceObject)
        For Each Instance As InstanceObject In doc.Objects.GetObjectList(ObjectType.InstanceReference)
            For Each Child As RhinoObject In Instance.InstanceDefinition.GetObjects()
                Parents(Child.Id) = Instance
            Next
        Next
        Return Parents
    End Function

    ''' <summary>
    ''' Registers Prefix + English name as an alias of each of the plug-in's commands not already named so.
    ''' </summary>
    Public Sub AddCommandAliasesWithPrefix(plugin As Rhino.PlugIns.PlugIn, Prefix As String)
        For Each cmd As Rhino.Commands.Command In plugin.GetCommands()
            If Not cmd.EnglishName.StartsWith(Prefix) Then
                ApplicationSettings.CommandAliasList.Add(Prefix + cmd.EnglishName, cmd.EnglishName)
            End If
        Next
    End Sub
End Module
End Namespace
