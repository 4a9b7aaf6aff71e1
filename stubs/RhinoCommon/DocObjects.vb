' Stand-in for Rhino's RhinoCommon (Rhino, the host CAD program, can't run here): the objects of an
' in-memory document, their attributes and user text.
Imports System.Collections.Specialized
Imports Rhino.Geometry

Namespace Rhino.DocObjects
    Public Enum ObjectType
        None
        Point
        Curve
        Brep
        Mesh
        Extrusion
        InstanceReference
        AnyObject
    End Enum

    Public Class ObjectAttributes
        Private ReadOnly userStrings As New NameValueCollection()
        Public Property LayerIndex As Integer
        ''' <summary>True for an object that belongs to a block definition.</summary>
        Public Property IsInstanceDefinitionObject As Boolean

        ''' <summary>The value of the key, or Nothing when the object has no such key.</summary>
        Public Function GetUserString(key As String) As String
            Return userStrings(key)
        End Function
        Public Function SetUserString(key As String, value As String) As Boolean
            userStrings(key) = value
            Return True
        End Function
        Public Function GetUserStrings() As NameValueCollection
            Return New NameValueCollection(userStrings)
        End Function
    End Class

    Public Class Layer
        Public Property Name As String
        Public Property IsVisible As Boolean = True
    End Class

    Public Class RhinoObject
        Private selected As Boolean

        Public Sub New(geometry As GeometryBase, attributes As ObjectAttributes)
            Me.Geometry = geometry
            Me.Attributes = If(attributes, New ObjectAttributes())
        End Sub

        Public ReadOnly Property Id As Guid = Guid.NewGuid()
        Public ReadOnly Property Geometry As GeometryBase
        Public ReadOnly Property Attributes As ObjectAttributes
        Public Property Visible As Boolean = True

        Public Overridable ReadOnly Property ObjectType As ObjectType
            Get
                Return Geometry.ObjectType
            End Get
        End Property
        Public ReadOnly Property IsInstanceDefinitionGeometry As Boolean
            Get
                Return Attributes.IsInstanceDefinitionObject
            End Get
        End Property
        Public Function IsSelected(checkSubObjects As Boolean) As Boolean
            Return selected
        End Function
        Public Sub [Select](isOn As Boolean, syncHighlight As Boolean)
            selected = isOn
        End Sub
        ''' <summary>Attributes are edited in place here, so there is nothing left to commit.</summary>
        Public Function CommitChanges() As Boolean
            Return True
        End Function
    End Class

    Public Class InstanceDefinition
        Private ReadOnly objects As RhinoObject()
        Public Sub New(objects As IEnumerable(Of RhinoObject))
            Me.objects = objects.ToArray()
        End Sub
        Public Function GetObjects() As RhinoObject()
            Return objects
        End Function
    End Class

    ''' <summary>A block instance: it is drawn as the objects of its definition.</summary>
    Public Class InstanceObject
        Inherits RhinoObject
        Public Sub New(definition As InstanceDefinition, attributes As ObjectAttributes)
            MyBase.New(Nothing, attributes)
            InstanceDefinition = definition
        End Sub
        Public ReadOnly Property InstanceDefinition As InstanceDefinition
        Public Overrides ReadOnly Property ObjectType As ObjectType
            Get
                Return ObjectType.InstanceReference
            End Get
        End Property
    End Class
End Namespace
