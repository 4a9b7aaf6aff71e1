' Stand-in for Rhino's RhinoCommon (Rhino, the host CAD program, can't run here): a text window,
' and options asked for on the console command line.
Imports System.Windows.Forms

Namespace Rhino.UI
    ''' <summary>
    ''' Unlike RhinoCommon, whose Get returns GetResult.Option each time the user picks an option so
    ''' that the command can loop, this stub flips the toggle itself and keeps asking. Callers here
    ''' only ever get Nothing, on an empty line.
    ''' </summary>
    Public NotInheritable Class Dialogs
        Public Shared Sub ShowTextDialog(message As String, title As String)
            Using window As New Form With {.Text = title, .Width = 600, .Height = 500}
                window.Controls.Add(New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill, .Text = message})
                window.ShowDialog(RhinoApp.MainWindow())
            End Using
        End Sub
    End Class
End Namespace

Namespace Rhino.Input
    Public Enum GetResult
        Cancel
        [Nothing]
        [Option]
    End Enum
End Namespace

Namespace Rhino.Input.Custom
    Public Class OptionToggle
        Private ReadOnly offValue As String
        Private ReadOnly onValue As String
        Public Sub New(initialValue As Boolean, offValue As String, onValue As String)
            CurrentValue = initialValue
            Me.offValue = offValue
            Me.onValue = onValue
        End Sub
        Public Property CurrentValue As Boolean
        Public Overrides Function ToString() As String
            Return If(CurrentValue, onValue, offValue)
        End Function
    End Class

    Public Class GetOption
        Private prompt As String
        Private ReadOnly toggles As New Dictionary(Of String, OptionToggle)(StringComparer.OrdinalIgnoreCase)

        Public Sub SetCommandPrompt(prompt As String)
            Me.prompt = prompt
        End Sub
        Public Function AddOptionToggle(englishName As String, ByRef toggleValue As OptionToggle) As Integer
            toggles(englishName) = toggleValue
            Return toggles.Count
        End Function

        ''' <summary>Typing an option's name flips it; Enter ends.</summary>
        Public Function [Get]() As GetResult
            Do
                RhinoApp.Write(prompt & "(" & String.Join(" ", toggles.Select(Function(t) t.Key & "=" & t.Value.ToString())) & "): ")
                Dim typed = RhinoApp.ReadLine()
                If String.IsNullOrWhiteSpace(typed) Then Return GetResult.Nothing
                Dim toggle As OptionToggle = Nothing
                If toggles.TryGetValue(typed.Trim(), toggle) Then
                    toggle.CurrentValue = Not toggle.CurrentValue
                Else
                    RhinoApp.WriteLine("Unknown option: " & typed)
                End If
            Loop
        End Function
    End Class
End Namespace
