
''' <summary>
''' Runs the AttributeAnalysis command end to end on stub documents. A timer-driven answer picks a
''' user-text key in the modal picker, and each test then reads what was printed, the modeless
''' legend left open, and the colour each object was last drawn in. The tests check which objects
''' count (visible, on a visible layer, not block-definition parts), the percentages and hue spread,
''' the cancel and empty-model paths, and the pie labels computed directly on a ListKeysForm.
''' </summary>
Public Class AttributeAnalysisCommandTests
    <Fact>
    Public Sub ColoursEachVisibleObjectByItsValueAndOpensTheLegend()
        Dim doc As New RhinoDoc()
        ' This adds layer index 1, hidden, next to the stub's visible Default layer at index 0.
        doc.Layers.Add(New Rhino.DocObjects.Layer With {.IsVisible = False})
        Dim steel = Add(doc, New Brep(), "Material", "Steel")
        Dim steelExtrusion = Add(doc, New Extrusion(), "Material", "Steel", "Comment", "ignored")
        Dim wood = Add(doc, New Mesh(), "Material", "Wood")
        Dim bare = Add(doc, New Brep(), "Phase", "1")
        Dim hidden = Add(doc, New Brep(), "Material", "Glass", "Hidden", "1")
        hidden.Visible = False
        Dim onHiddenLayer = Add(doc, New Brep(), "Material", "Glass", "Layer", "1")
        onHiddenLayer.Attributes.LayerIndex = 1
        ' The part is definition geometry, so only the selected block instance holding it is
        ' analysed and drawn. Its InBlock key therefore never reaches the picker.
        Dim part = Add(doc, New Brep(), "Material", "Steel", "InBlock", "1")
        part.Attributes.IsInstanceDefinitionObject = True
        Dim block = doc.Objects.Find(doc.Objects.AddInstanceObject({part.Id}, Nothing))
        block.Select(True, True)

        Dim listed As String() = Nothing
        ' This must be armed before Run, because the command blocks inside the picker's ShowDialog
        ' until this answer clicks OK.
        AnswerNextDialog(Sub(f)
                             Dim picker = DirectCast(f, ListBoxForm)
                             listed = picker.ListBoxItems.Items.Cast(Of String)().ToArray()
                             picker.ListBoxItems.SelectedItem = "Material"
                             picker.ButtonOK.PerformClick()
                         End Sub)
        Dim result As Result
        Dim printed = Run(Command(Of AttributeAnalysisCommand)(), doc, result)

        Assert.Equal(Result.Success, result)
        ' Comment is never offered, and Hidden, Layer and InBlock belong only to objects that are
        ' skipped.
        Assert.Equal({"Material", "Phase"}, listed)
        ' Five objects count: steel, steelExtrusion, wood, bare and the block instance. Bare and
        ' the block have no Material, so Undefined is 2 of 5, which is 40%.
        Assert.Contains("Steel / Qty:2 (40%)", printed)
        Assert.Contains("Wood / Qty:1 (20%)", printed)
        Assert.Contains("Undefined / Qty:2 (40%)", printed)
        Dim legend = OpenForm(Of ListKeysForm_RhinoCommon)()
        Try
            Assert.Equal(3, legend.DataGridViewKeys.RowCount)
            Assert.Equal(3, legend.ChartStats.Series("Series1").Points.Count)
            Dim colors = doc.Views.DrawnColors
            ' Row 0 is Steel and row 1 is Wood, and each object is drawn in its row's swatch
            ' colour.
            Assert.Equal(legend.DataGridViewKeys(0, 0).Style.BackColor, colors(steel.Id))
            Assert.Equal(colors(steel.Id), colors(steelExtrusion.Id))
            Assert.Equal(legend.DataGridViewKeys(0, 1).Style.BackColor, colors(wood.Id))
            Assert.NotEqual(colors(steel.Id), colors(wood.Id))
            ' Objects without the chosen key are drawn red.
            Assert.Equal(Color.Red, colors(bare.Id))
            ' The part is drawn through the selected block, so it shows the selection colour
            ' rather than Steel's.
            Assert.Equal(Rhino.ApplicationSettings.AppearanceSettings.SelectedObjectColor, colors(part.Id))
            Assert.False(colors.ContainsKey(hidden.Id) OrElse colors.ContainsKey(onHiddenLayer.Id))
        Finally
            ' The legend stays open after Run returns, so it is closed here to keep OpenForm in
            ' later tests from finding it.
            legend.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CancellingThePickerFailsAndOpensNoWindow()
        Dim doc As New RhinoDoc()
        Add(doc, New Brep(), "Material", "Steel")
        AnswerNextDialog(Sub(f) DirectCast(f, ListBoxForm).ButtonCancel.PerformClick())
        Dim result As Result
        Dim printed = Run(Command(Of AttributeAnalysisCommand)(), doc, result)
        Assert.Equal(Result.Failure, result)
        ' Cancelling ends the command before any redraw, so no colour was recorded.
        Assert.Contains("No Attribute Selected", printed)
        Assert.Null(OpenForm(Of ListKeysForm_RhinoCommon)())
        Assert.Empty(doc.Views.DrawnColors)
    End Sub

    <Fact>
    Public Sub AModelWithoutUserTextHasNothingToAnalyse()
        Dim doc As New RhinoDoc()
        Add(doc, New Brep())
        Add(doc, New Mesh(), "Comment", "ignored")
        Dim result As Result
        ' One object has no user text and the other has only Comment, which is never analysed, so
        ' no key is left to offer.
        Assert.Contains("No Attribute in the model", Run(Command(Of AttributeAnalysisCommand)(), doc, result))
        Assert.Equal(Result.Nothing, result)
    End Sub

    <Fact>
    Public Sub HuesSpreadOverTheValuesAndASingleValueStillGetsOne()
        ' This runs once with three values and once with one, each pass on its own document.
        For Each values In {({"A", "B", "C"}), ({"A"})}
            Dim doc As New RhinoDoc()
            Dim objects = values.Select(Function(v) Add(doc, New Brep(), "Material", v)).ToList()
            AnswerNextDialog(Sub(f)
                                 DirectCast(f, ListBoxForm).ListBoxItems.SelectedIndex = 0
                                 DirectCast(f, ListBoxForm).ButtonOK.PerformClick()
                             End Sub)
            Dim printed = Run(Command(Of AttributeAnalysisCommand)(), doc, Nothing)
            ' The colours are copied before the legend closes, since closing redraws the objects
            ' and overwrites these entries.
            Dim colors = New Dictionary(Of Guid, Color)(doc.Views.DrawnColors)
            OpenForm(Of ListKeysForm_RhinoCommon)().Close()
            ' With three values the hues run from 0.4 for A to 0.8 for C, while a lone value gets
            ' 1/3.
            Assert.Equal(New Rhino.Display.ColorHSL(If(values.Length = 3, 0.4, 1 / 3), 1, 0.5).ToArgbColor(), colors(objects.First().Id))
            If values.Length = 3 Then
                Assert.Equal(New Rhino.Display.ColorHSL(0.8, 1, 0.5).ToArgbColor(), colors(objects.Last().Id))
                ' One object out of three is shown to one decimal place, as 33.3%.
                Assert.Contains("B / Qty:1 (33.3%)", printed)
            End If
        Next
    End Sub

    <Fact>
    Public Sub ThePieLabelsOnlyWideSlicesAndShortensLongValues()
        ' The 14 equals the total of the three quantities, 1 + 6 + 7.
        Dim stats = {("Small", 1), ("A value longer than fifteen", 6), ("Rest", 7)}.Select(Function(s) New AttributeValueStat(14) With {.Value = s.Item1, .Quantity = s.Item2}).ToList()
        Using legend As New ListKeysForm("Legend", stats, "Material")
            legend.UpdateChartPie()
            Dim points = legend.ChartStats.Series("Series1").Points
            ' Small is 1 of 14, about 7%, and gets no label. The 27-character value keeps its
            ' first six and last six characters around three dots.
            Assert.Equal({"", "A valu...ifteen", "Rest"}, points.Select(Function(p) p.AxisLabel))
            ' Shares are rounded to whole percents: 7.1, 42.9 and 50.0 become 7, 43 and 50.
            Assert.Equal({7.0, 43.0, 50.0}, points.Select(Function(p) p.YValues(0)))
        End Using
    End Sub
End Class
