' Stand-in for Rhino's RhinoCommon (Rhino, the host CAD program, can't run here): geometry types
' that carry no shape, only the kind of object they are.
Imports Rhino.DocObjects

Namespace Rhino.Geometry
    Public MustInherit Class GeometryBase
        Public MustOverride ReadOnly Property ObjectType As ObjectType
        Public Overridable ReadOnly Property HasBrepForm As Boolean
            Get
                Return False
            End Get
        End Property
    End Class

    Public Class Brep
        Inherits GeometryBase
        Public Overrides ReadOnly Property ObjectType As ObjectType
            Get
                Return ObjectType.Brep
            End Get
        End Property
        Public Overrides ReadOnly Property HasBrepForm As Boolean
            Get
                Return True
            End Get
        End Property
        ''' <summary>The geometry itself when it is a Brep, a new Brep when it has a Brep form, else Nothing.</summary>
        Public Shared Function TryConvertBrep(geometry As GeometryBase) As Brep
            If TypeOf geometry Is Brep Then Return DirectCast(geometry, Brep)
            Return If(geometry IsNot Nothing AndAlso geometry.HasBrepForm, New Brep(), Nothing)
        End Function
    End Class

    Public Class Mesh
        Inherits GeometryBase
        Public Overrides ReadOnly Property ObjectType As ObjectType
            Get
                Return ObjectType.Mesh
            End Get
        End Property
    End Class

    ''' <summary>Neither a Brep nor a mesh, but convertible to a Brep.</summary>
    Public Class Extrusion
        Inherits GeometryBase
        Public Overrides ReadOnly Property ObjectType As ObjectType
            Get
                Return ObjectType.Extrusion
            End Get
        End Property
        Public Overrides ReadOnly Property HasBrepForm As Boolean
            Get
                Return True
            End Get
        End Property
    End Class
End Namespace
