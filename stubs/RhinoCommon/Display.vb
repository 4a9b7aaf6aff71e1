' Stand-in for Rhino's RhinoCommon (Rhino, the host CAD program, can't run here): display conduits
' and a pipeline that keeps, instead of pixels, the colour each object was last drawn in.
Imports Rhino.DocObjects
Imports Rhino.Geometry

Namespace Rhino.Display
    Public MustInherit Class DisplayConduit
        Friend Shared ReadOnly EnabledConduits As New List(Of DisplayConduit)

        Public Property Enabled As Boolean
            Get
                Return EnabledConduits.Contains(Me)
            End Get
            Set(value As Boolean)
                EnabledConduits.Remove(Me)
                If value Then EnabledConduits.Add(Me)
            End Set
        End Property

        Protected Overridable Sub PreDrawObject(e As DrawObjectEventArgs)
        End Sub
        Friend Sub RunPreDrawObject(e As DrawObjectEventArgs)
            PreDrawObject(e)
        End Sub
    End Class

    Public Class DrawObjectEventArgs
        Friend Sub New(obj As RhinoObject, display As DisplayPipeline)
            RhinoObject = obj
            Me.Display = display
        End Sub
        Public ReadOnly Property RhinoObject As RhinoObject
        Public ReadOnly Property Display As DisplayPipeline
        ''' <summary>Set False when the conduit draws the object itself.</summary>
        Public Property DrawObject As Boolean = True
    End Class

    Public Class DisplayPipelineAttributes
        Public Property ObjectColor As Color
        Public Property CurveColor As Color
    End Class

    Public Class DisplayPipeline
        Private current As RhinoObject
        Friend ReadOnly DrawnColors As New Dictionary(Of Guid, Color)
        Public ReadOnly Property DisplayPipelineAttributes As New DisplayPipelineAttributes()

        ''' <summary>Objects have no colour of their own here: untouched, they are drawn in black.</summary>
        Friend Sub Draw(obj As RhinoObject)
            current = obj
            ' Every object starts in black here, whatever its attributes, where Rhino starts a
            ' conduit from the object's own display colour.
            DisplayPipelineAttributes.ObjectColor = Color.Black
            DisplayPipelineAttributes.CurveColor = Color.Black
            Dim e As New DrawObjectEventArgs(obj, Me)
            For Each conduit In DisplayConduit.EnabledConduits.ToArray()
                conduit.RunPreDrawObject(e)
            Next
            If e.DrawObject Then DrawnColors(obj.Id) = DisplayPipelineAttributes.ObjectColor
        End Sub
        Public Sub DrawBrepWires(brep As Brep, color As Color)
            ' Only records the colour against the object being drawn, drawing no wires; the brep
            ' itself is checked for Nothing and otherwise ignored.
            If brep IsNot Nothing Then DrawnColors(current.Id) = color
        End Sub
        Public Sub DrawMeshWires(mesh As Mesh, color As Color)
            If mesh IsNot Nothing Then DrawnColors(current.Id) = color
        End Sub
    End Class

    Public Class DisplayMaterial
        Public Sub New(diffuse As Color)
            Me.Diffuse = diffuse
        End Sub
        Public Property Diffuse As Color
    End Class

    ''' <summary>A colour by hue, saturation and luminance, each from 0 to 1.</summary>
    Public Structure ColorHSL
        Public Sub New(hue As Double, saturation As Double, luminance As Double)
            H = hue
            S = saturation
            L = luminance
        End Sub
        Public Property H As Double
        Public Property S As Double
        Public Property L As Double

        Public Function ToArgbColor() As Color
            Dim q = If(L < 0.5, L * (1 + S), L + S - L * S)
            Dim p = 2 * L - q
            Return Color.FromArgb(Channel(p, q, H + 1 / 3), Channel(p, q, H), Channel(p, q, H - 1 / 3))
        End Function
        Private Shared Function Channel(p As Double, q As Double, t As Double) As Integer
            t -= Math.Floor(t)
            Dim v = If(t < 1 / 6, p + (q - p) * 6 * t, If(t < 1 / 2, q, If(t < 2 / 3, p + (q - p) * (2 / 3 - t) * 6, p)))
            Return CInt(Math.Round(v * 255))
        End Function
    End Structure
End Namespace
