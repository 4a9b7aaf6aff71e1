' Stand-in for Rhino's RhinoCommon (Rhino, the host CAD program, can't run here): an in-memory
' document, the command line on the console, and the application settings the plug-in reads.
Imports System.Windows.Forms
Imports Rhino.Display
Imports Rhino.DocObjects
Imports Rhino.Geometry

Namespace Rhino
    Public Class RhinoDoc
        Public Sub New()
            Objects = New ObjectTable()
            Layers = New LayerTable From {New Layer With {.Name = "Default"}}
            Views = New ViewTable(Me)
        End Sub
        Public ReadOnly Property Objects As ObjectTable
        Public ReadOnly Property Layers As LayerTable
        Public ReadOnly Property Views As ViewTable
    End Class

    Public Class LayerTable
        Inherits List(Of Layer)
    End Class

    Public Class ObjectTable
        Private ReadOnly objects As New List(Of RhinoObject)

        Public Function Add(geometry As GeometryBase, attributes As ObjectAttributes) As Guid
            Return Add(New RhinoObject(geometry, attributes))
        End Function
        ''' <summary>Adds a block instance whose definition holds the objects already added under these ids.</summary>
        Public Function AddInstanceObject(definitionObjectIds As IEnumerable(Of Guid), attributes As ObjectAttributes) As Guid
            Return Add(New InstanceObject(New InstanceDefinition(definitionObjectIds.Select(AddressOf Find)), attributes))
        End Function
        Private Function Add(obj As RhinoObject) As Guid
            objects.Add(obj)
            Return obj.Id
        End Function
        Public Function Find(id As Guid) As RhinoObject
            Return objects.Find(Function(o) o.Id = id)
        End Function
        Public Function GetObjectList(type As ObjectType) As IEnumerable(Of RhinoObject)
            Return objects.Where(Function(o) type = ObjectType.AnyObject OrElse o.ObjectType = type).ToList()
        End Function
        Public Function UnselectAll(ignorePersistentSelections As Boolean) As Integer
            Dim selected = objects.Where(Function(o) o.IsSelected(False)).ToList()
            selected.ForEach(Sub(o) o.Select(False, True))
            Return selected.Count
        End Function
    End Class

    Public Class ViewTable
        Private ReadOnly doc As RhinoDoc
        Private ReadOnly pipeline As New DisplayPipeline()

        Friend Sub New(doc As RhinoDoc)
            Me.doc = doc
        End Sub

        ''' <summary>The colour each object was last drawn in, by object id.</summary>
        Public ReadOnly Property DrawnColors As Dictionary(Of Guid, Color)
            Get
                Return pipeline.DrawnColors
            End Get
        End Property

        ''' <summary>
        ''' Draws every visible object on a visible layer, a block instance as the objects of its
        ''' definition, each through the enabled conduits first.
        ''' </summary>
        Public Sub Redraw()
            For Each obj As RhinoObject In doc.Objects.GetObjectList(ObjectType.AnyObject)
                If obj.Visible AndAlso doc.Layers(obj.Attributes.LayerIndex).IsVisible AndAlso Not obj.IsInstanceDefinitionGeometry Then
                    If TypeOf obj Is InstanceObject Then
                        Array.ForEach(DirectCast(obj, InstanceObject).InstanceDefinition.GetObjects(), AddressOf pipeline.Draw)
                    Else
                        pipeline.Draw(obj)
                    End If
                End If
            Next
        End Sub
    End Class

    Public NotInheritable Class RhinoApp
        Private Shared mainForm As Form

        Public Shared Sub Write(message As String)
            Console.Write(message)
        End Sub
        Public Shared Sub WriteLine(message As String)
            Console.WriteLine(message)
        End Sub
        ''' <summary>The host's main window, the owner of the plug-in's dialogs; never shown here.</summary>
        Public Shared Function MainWindow() As IWin32Window
            If mainForm Is Nothing Then mainForm = New Form With {.Text = "Rhino", .ShowInTaskbar = False}
            Return mainForm
        End Function
        ''' <summary>Reads one line typed on the command line, keeping the open windows alive meanwhile.</summary>
        Public Shared Function ReadLine() As String
            Dim typed = Threading.Tasks.Task.Run(Function() Console.In.ReadLine())
            While Not typed.Wait(20)
                Application.DoEvents()
            End While
            Return typed.Result
        End Function
    End Class
End Namespace

Namespace Rhino.ApplicationSettings
    Public NotInheritable Class AppearanceSettings
        Public Shared Property SelectedObjectColor As Color = Color.Yellow
        Public Shared Property LanguageIdentifier As Integer = 1033
    End Class

    Public NotInheritable Class CommandAliasList
        Private Shared ReadOnly aliases As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        Public Shared Function Add(aliasName As String, macro As String) As Boolean
            If aliases.ContainsKey(aliasName) Then Return False
            aliases(aliasName) = macro
            Return True
        End Function
        ''' <summary>The command that the alias runs, or Nothing for no such alias.</summary>
        Public Shared Function GetMacro(aliasName As String) As String
            Dim macro As String = Nothing
            aliases.TryGetValue(aliasName, macro)
            Return macro
        End Function
    End Class
End Namespace
