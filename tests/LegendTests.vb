Imports System.Reflection

Public Class LegendTests
    ''' <summary>Analyses Material and returns the legend that opens.</summary>
    Private Function OpenLegend(doc As RhinoDoc) As ListKeysForm_RhinoCommon
        AnswerNextDialog(Sub(f)
                             Dim picker = DirectCast(f, ListBoxForm)
                             picker.ListBoxItems.SelectedItem = "Material"
                             picker.ButtonOK.PerformClick()
                         End Sub)
        Run(Command(Of AttributeAnalysisCommand)(), doc, Nothing)
        Return OpenForm(Of ListKeysForm_RhinoCommon)()
    End Function

    ''' <summary>Raises the grid's event as the user's mouse does: Mono raises no SelectionChanged when code selects a cell.</summary>
    Private Sub Raise(grid As DataGridView, handler As String, Optional column As Integer = 0, Optional row As Integer = 0)
        ' The mouse handlers take cell args for a single left click on the given column and row.
        ' OnSelectionChanged takes plain EventArgs, so the args are swapped for it.
        Dim args As EventArgs = New DataGridViewCellMouseEventArgs(column, row, 1, 1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        If handler = "OnSelectionChanged" Then args = EventArgs.Empty
        ' The handlers are protected, so reflection is the only way to call them from outside the
        ' grid.
        GetType(DataGridView).GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(grid, {args})
    End Sub

    <Fact>
    Public Sub PickingAColourRecoloursThatValuesObjects()
        Dim doc As New RhinoDoc()
        Dim steel = Add(doc, New Brep(), "Material", "Steel")
        Dim wood = Add(doc, New Mesh(), "Material", "Wood")
        Dim legend = OpenLegend(doc)
        Try
            Dim woodColor = doc.Views.DrawnColors(wood.Id)
            AnswerNextDialog(Sub(f)
                                 ' Setting DialogResult on the modal colour dialog closes it as if
                                 ' OK was pressed.
                                 legend.ColorDialogSelector.Color = Color.Blue
                                 f.DialogResult = DialogResult.OK
                             End Sub)
            ' Column 0 of row 0 is Steel's colour cell.
            Raise(legend.DataGridViewKeys, "OnCellMouseClick", 0, 0)
            ' Colours are compared by ARGB, because Color.Blue is a named colour and is not equal
            ' to the same value built from components.
            Assert.Equal(Color.Blue.ToArgb(), doc.Views.DrawnColors(steel.Id).ToArgb())
            Assert.Equal(woodColor, doc.Views.DrawnColors(wood.Id))
            Assert.Equal(Color.Blue.ToArgb(), legend.ChartStats.Series("Series1").Points(0).Color.ToArgb())
        Finally
            legend.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RenamingAValueRenamesItOnEveryObjectAndKeepsItsColour()
        Dim doc As New RhinoDoc()
        Dim steel = Add(doc, New Brep(), "Material", "Steel")
        Dim steelToo = Add(doc, New Extrusion(), "Material", "Steel")
        Dim wood = Add(doc, New Mesh(), "Material", "Wood")
        Dim legend = OpenLegend(doc)
        Try
            Dim steelColor = doc.Views.DrawnColors(steel.Id)
            ' Double-clicking the value cell in column 3 starts an edit, and EndEdit commits the
            ' typed name.
            Raise(legend.DataGridViewKeys, "OnCellMouseDoubleClick", 3, 0)
            legend.DataGridViewKeys.EditingControl.Text = "Iron"
            legend.DataGridViewKeys.EndEdit()
            Assert.Equal("Iron", steel.Attributes.GetUserString("Material"))
            Assert.Equal("Iron", steelToo.Attributes.GetUserString("Material"))
            Assert.Equal("Wood", wood.Attributes.GetUserString("Material"))
            ' The selection is cleared before the redraw, so only the value colour can be what
            ' steelToo is drawn in.
            doc.Objects.UnselectAll(False)
            doc.Views.Redraw()
            Assert.Equal(steelColor, doc.Views.DrawnColors(steelToo.Id))
        Finally
            legend.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SelectingValuesSelectsTheirObjectsAndClosingEndsTheColouring()
        Dim doc As New RhinoDoc()
        Dim steel = Add(doc, New Brep(), "Material", "Steel")
        Dim wood = Add(doc, New Mesh(), "Material", "Wood")
        Dim legend = OpenLegend(doc)
        Dim grid = legend.DataGridViewKeys
        ' The grid's selection is cleared so that only the chosen cell is selected when the event
        ' is raised.
        grid.ClearSelection()
        grid(3, 1).Selected = True
        Raise(grid, "OnSelectionChanged")
        Assert.True(wood.IsSelected(False))
        Assert.False(steel.IsSelected(False))
        Assert.Equal(Rhino.ApplicationSettings.AppearanceSettings.SelectedObjectColor, doc.Views.DrawnColors(wood.Id))

        grid(3, 1).Selected = False
        ' Selecting a cell in the colour column is undone by the legend, and the previously
        ' selected objects are unselected.
        grid(0, 0).Selected = True
        Raise(grid, "OnSelectionChanged")
        Assert.False(grid(0, 0).Selected)
        Assert.False(wood.IsSelected(False))

        legend.Close()
        ' Closing the legend disables its conduit. The stub then draws objects in black.
        Assert.False(legend.DisplayconduitRef.Enabled)
        Assert.Equal(Color.Black, doc.Views.DrawnColors(steel.Id))
    End Sub
End Class
