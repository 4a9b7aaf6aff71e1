Imports Rhino
Imports Rhino.Commands
Imports Rhino.DocObjects
Imports Rhino.Geometry
Imports Rhino.PlugIns

''' <summary>
''' Does Rhino's part: makes a small model, loads the plug-in through the Rhino stand-in, then runs
''' the commands typed on standard input until Exit.
''' </summary>
Module Program
    Sub Main()
        ' Rhino is no .NET program: in a domain of its own the plug-in sees no managed entry
        ' assembly, as it would in Rhino.
        Dim rhino = AppDomain.CreateDomain("Rhino", Nothing, AppDomain.CurrentDomain.SetupInformation)
        rhino.DoCallBack(AddressOf RunRhino)
    End Sub

    Private Sub RunRhino()
        Dim doc As New RhinoDoc()
        AddObject(doc, New Brep(), "Material", "Steel", "Comment", "Beam")
        AddObject(doc, New Extrusion(), "Material", "Steel")
        AddObject(doc, New Mesh(), "Material", "Wood")
        AddObject(doc, New Brep(), "Phase", "2")

        Dim message As String = ""
        Dim code = PlugInHost.Load(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AttributeAnalysis.dll"), message)
        Console.WriteLine("AttributeAnalysis load: " & code.ToString() & If(String.IsNullOrEmpty(message), "", " - " & message))

        Do
            Console.Write("Command: ")
            Dim typed = RhinoApp.ReadLine()
            If typed Is Nothing OrElse typed.Trim() = "Exit" Then Exit Do
            If typed.Trim() <> "" Then Console.WriteLine("Result: " & PlugInHost.RunCommand(typed.Trim(), doc, RunMode.Interactive).ToString())
        Loop
        PlugInHost.Shutdown()
    End Sub

    Private Sub AddObject(doc As RhinoDoc, geometry As GeometryBase, ParamArray userText As String())
        Dim attributes As New ObjectAttributes()
        For i = 0 To userText.Length - 1 Step 2
            attributes.SetUserString(userText(i), userText(i + 1))
        Next
        doc.Objects.Add(geometry, attributes)
    End Sub
End Module
