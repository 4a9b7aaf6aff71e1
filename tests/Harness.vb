Imports System.IO
Imports Rhino.DocObjects

''' <summary>
''' Runs the plug-in as the Rhino stand-in creates it, starting behind its licence check.
''' </summary>
Module Harness
    ''' <summary>
    ''' This is created once and shared by every test, so all commands and the licence state come
    ''' from this one plug-in object.
    ''' </summary>
    Public ReadOnly PlugIn As Rhino.PlugIns.PlugIn = Rhino.PlugIns.PlugInHost.Create(GetType(AttributeAnalysisPlugIn).Assembly)

    Public Function Command(Of T As Rhino.Commands.Command)() As T
        ' Single throws unless exactly one registered command has this type.
        Return PlugIn.GetCommands().OfType(Of T)().Single()
    End Function

    ''' <summary>What the action printed on the command line, given the typed lines as its input.</summary>
    Public Function Capture(action As Action, Optional typed As String = "") As String
        Dim output As New StringWriter()
        ' The console is swapped so that RhinoApp output is collected and RhinoApp.ReadLine reads
        ' the given text. With the default "", the first ReadLine returns Nothing, which a
        ' GetOption takes as Enter.
        Dim oldOut = Console.Out, oldIn = Console.In
        Console.SetOut(output)
        Console.SetIn(New StringReader(typed))
        Try
            action()
        Finally
            Console.SetOut(oldOut)
            Console.SetIn(oldIn)
        End Try
        Return output.ToString()
    End Function

    Public Function Run(cmd As Rhino.Commands.Command, doc As RhinoDoc, ByRef result As Rhino.Commands.Result, Optional mode As Rhino.Commands.RunMode = Rhino.Commands.RunMode.Scripted, Optional typed As String = "") As String
        Dim ran As Rhino.Commands.Result
        ' A ByRef parameter cannot be used inside a lambda, so the result goes through a local
        ' first.
        Dim printed = Capture(Sub() ran = cmd.Run(doc, mode), typed)
        result = ran
        Return printed
    End Function

    Public Function Add(doc As RhinoDoc, geometry As GeometryBase, ParamArray userText As String()) As RhinoObject
        Dim attributes As New ObjectAttributes()
        ' The text comes in key/value pairs, so an odd count leaves the last key without a value
        ' and the indexing throws.
        For i = 0 To userText.Length - 1 Step 2
            attributes.SetUserString(userText(i), userText(i + 1))
        Next
        ' This returns the document's own object, so tests can hide it or change its layer after
        ' adding it.
        Return doc.Objects.Find(doc.Objects.Add(geometry, attributes))
    End Function

    ''' <summary>Answers the next modal window once it is open.</summary>
    Public Sub AnswerNextDialog(answer As Action(Of Form))
        ' The Tick fires on the UI thread while a message loop runs, which here is the dialog's
        ' own modal loop or RhinoApp.ReadLine's DoEvents. The answer is therefore given from
        ' inside ShowDialog.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   ' The timer polls every 50 ms until a modal form is open, then
                                   ' answers the most recently opened one.
                                   Dim dialog = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal)
                                   If dialog Is Nothing Then Return
                                   ' The timer is disposed before answering, so it answers just
                                   ' this one dialog even if the answer itself opens another.
                                   timer.Dispose()
                                   answer(dialog)
                               End Sub
        timer.Start()
    End Sub

    Public Function OpenForm(Of T As Form)() As T
        ' This gives Nothing when no such form is open, which tests assert after a refused or
        ' cancelled run.
        Return Application.OpenForms.OfType(Of T)().LastOrDefault()
    End Function
End Module
