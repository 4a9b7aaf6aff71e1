Imports Rhino
Imports Rhino.Geometry
Imports Rhino.Commands
Imports Rhino.Input
Imports Rhino.DocObjects
Imports AttributeAnalysis.SelteRen
Namespace AttributeAnalysis
''' <summary>
''' Fixed GUID keeps the command's identity stable between sessions.
''' </summary>
<System.Runtime.InteropServices.Guid("faf5a862-b8ab-4ba5-9778-aabab1cd2513")>
Public Class AttributeAnalysisCommand
    Inherits Rhino.Commands.Command

    Public Sub New()
        _instance = Me
    End Sub

    Private Shared _instance As AttributeAnalysisCommand
    Public Shared ReadOnly Property Instance() As AttributeAnalysisCommand
        Get
            Return _instance
        End Get
    End Property

    Public Overrides ReadOnly Property EnglishName As String
        Get
            Return "AttributeAnalysis"
        End Get
    End Property

    Protected Overrides ReadOnly Property CommandContextHelpUrl As String
        Get
            Return "https://wiki.example/doku.php?id=start:plugins:attributeanalysis:attributeanalysis-usermanual#attributeanalysis"
        End Get
    End Property


    Protected Overrides Function RunCommand(doc As RhinoDoc, mode As Rhino.Commands.RunMode) As Rhino.Commands.Result
        Rhino.RhinoApp.WriteLine(" - Attribute Analysis - ")


        Dim ListAttributes As New List(Of String)
        Dim MyStatList As New List(Of AttributeValueStat)
        Dim QtyObj As Integer = 0
        Dim UndefinedDisplayColor As Color = Color.Red

        ' List of attributes that can be ignored in the analysis
        Dim ListAttributesToIgnore As New List(Of String)

        ' Stays empty when the file can't be read, so the ignore list then holds a single empty
        ' entry.
        Dim setFile As String = ""
        Try
            setFile = My.Computer.FileSystem.ReadAllText(My.Computer.FileSystem.GetFileInfo(PlugIns.PlugIn.PathFromId(Me.PlugIn.Id)).Directory.FullName + "\" + "AA_AnalysisIgnoredAttributes.set") 'Returns all of the text in the file.
        Catch Ex As Exception
            RhinoApp.WriteLine("Unable to find the ignored attributes file: ")
            RhinoApp.WriteLine(My.Computer.FileSystem.GetFileInfo(PlugIns.PlugIn.PathFromId(Me.PlugIn.Id)).Directory.FullName + "\" + "AA_AnalysisIgnoredAttributes.set")
        End Try

        ' Names are separated by semicolons and not trimmed, so spaces or line breaks around a
        ' separator become part of the name.
        Dim setFileSplit As String() = setFile.Split(New Char() {";"c})


        For Each AttributeToIgnore As String In setFileSplit
            ListAttributesToIgnore.Add(AttributeToIgnore)
        Next

        RhinoApp.WriteLine("Processing existing attribute list...")
        ' === Get the list of unique attributes in the model ===
        For Each obj As RhinoObject In doc.Objects.GetObjectList(Rhino.DocObjects.ObjectType.AnyObject)
            ' This filter must match the one in the second pass, or the progress bar value could
            ' pass its Maximum, which throws.
            If ((obj.Visible = True) AndAlso (doc.Layers(obj.Attributes.LayerIndex).IsVisible = True) AndAlso (Not obj.Attributes.IsInstanceDefinitionObject)) Then 'it is checks if layers is visible and not in an instance definition 
                For Each AttributeToAnalyse As String In RhinoFunctions.GetUserStrings(obj)
                    If ((ListAttributes.Contains(AttributeToAnalyse) = False) And (ListAttributesToIgnore.Contains(AttributeToAnalyse) = False)) Then
                        ListAttributes.Add(AttributeToAnalyse)
                    End If
                Next
                ' Counts every visible object, even one with no user text; this total is the base
                ' for all percentages.
                QtyObj = QtyObj + 1
            End If
        Next


        ' ==== Analysis Start here ====
        If ListAttributes.Count = 0 Then
            RhinoApp.WriteLine("No Attribute in the model")
            Return Rhino.Commands.Result.Nothing
        End If


        ' Reaching here means at least one attribute came from a counted object, so QtyObj is at
        ' least 1 and percentages never divide by zero.
        RhinoApp.WriteLine((ListAttributes.Count.ToString + " Attributes found"))

        ' Let the user chose an Attribute to analyse
        Dim AttributeListForm As New ListBoxForm(ListAttributes, "Please Select an attribute", True, My.Resources.logo_plugin_analysis)
        AttributeListForm.ShowDialog(RhinoFunctions.RhinoMainWindowsRef()) ' Let the user pick an entry

        If AttributeListForm.ValidResult = False Then
            RhinoApp.WriteLine("No Attribute Selected")
            ' Cancelling the picker ends here, with no conduit or legend created.
            AttributeListForm.Dispose()
            Return Rhino.Commands.Result.Failure
        Else
            ' Analysis is about the chosen Attribute
            Dim FormProgress As New FormProgress
            FormProgress.LabelText.Text = "Analysis is being processed..."
            FormProgress.Height = 70
            ' The second pass reaches this Maximum only if the model did not change since the
            ' first pass.
            FormProgress.MyProgressBar.Maximum = QtyObj
            Dim QtyObjCounter As Integer = 0
            FormProgress.Show()

            RhinoApp.WriteLine("Attribute selected: " + AttributeListForm.SelectedItem)


            For Each obj As RhinoObject In doc.Objects.GetObjectList(Rhino.DocObjects.ObjectType.AnyObject)
                If ((obj.Visible = True) AndAlso (doc.Layers(obj.Attributes.LayerIndex).IsVisible = True) AndAlso (Not obj.Attributes.IsInstanceDefinitionObject)) Then 'it is checks if layers is visible and not in an instance definition 
                    If (ListAttributes.Contains(AttributeListForm.SelectedItem)) Then
                        ' Check if the entry already exist in the list
                        Dim ListEntryExist As Boolean
                        ' Each construction rewrites the total shared by all entries with QtyObj.
                        Dim MyNewEntry As New AttributeValueStat(QtyObj)
                        ' Objects without the chosen key are grouped under "Undefined", which must
                        ' match the missing value handed to the conduit.
                        Dim AttributeValue As String = RhinoFunctions.GetUserString(obj, AttributeListForm.SelectedItem, Nothing) ' The object's value of the chosen attribute

                        If (AttributeValue Is Nothing) Then
                            AttributeValue = "Undefined"
                        End If

                        ListEntryExist = False
                        ' Values match exactly; on a hit the count grows and the entry built above
                        ' is dropped.
                        For Each MyExistingEntry As AttributeValueStat In MyStatList
                            If MyExistingEntry.Value = AttributeValue Then
                                ListEntryExist = True
                                MyExistingEntry.Quantity += 1 'Add 1 to the counter for this value
                                Exit For 'We have the element, we change and exit the loop
                            End If
                        Next

                        If ListEntryExist = False Then
                            MyNewEntry.Value = AttributeValue
                            MyNewEntry.Quantity = 1
                            ' Undefined gets red here, and the hue loop below leaves it red.
                            If AttributeValue = "Undefined" Then
                                MyNewEntry.DisplayColor = UndefinedDisplayColor
                            End If

                            MyStatList.Add(MyNewEntry)
                        End If

                    End If
                    QtyObjCounter = QtyObjCounter + 1
                    FormProgress.MyProgressBar.Value = QtyObjCounter
                    FormProgress.BringToFront()
                End If
            Next
            FormProgress.Close()
            FormProgress.Dispose()
            ' Red and the selection colour are passed as colours the generated hues must avoid.
            Dim UniqueColors As List(Of Color) = RhinoFunctions.CreateUniqueColors(MyStatList.Count, New System.Collections.Generic.List(Of Color)(New System.Drawing.Color() {UndefinedDisplayColor, Rhino.ApplicationSettings.AppearanceSettings.SelectedObjectColor})) 'list for color that cannot be used in the hue list.
            For IndexColor = 0 To MyStatList.Count - 1
                If MyStatList(IndexColor).Value <> "Undefined" Then
                    MyStatList(IndexColor).DisplayColor = UniqueColors(IndexColor)
                End If
            Next

            ' ==== Show LIstkey with Attribute stated Name
            Dim ListKey As New ListKeysForm_RhinoCommon("Attribute: " & AttributeListForm.SelectedItem & "  - " & QtyObj & " visible Objects -", MyStatList, AttributeListForm.SelectedItem)
            ListKey.Doc = doc

            RhinoApp.WriteLine("Stats for the attribute: """ & AttributeListForm.SelectedItem & """")
            For IndexColor = 0 To MyStatList.Count - 1
                RhinoApp.WriteLine(MyStatList(IndexColor).Value & " / Qty:" & MyStatList(IndexColor).Quantity.ToString & " (" & MyStatList(IndexColor).PercentString & ")")
            Next

            ' The conduit reads this same list, so the colours set above are the ones drawn.
            Dim Preview As New AnalysisDisplayConduit(MyStatList, "Undefined", AttributeListForm.SelectedItem, doc) With {
                .Enabled = True
            }
            ' Redraw so the colours show at once, before the legend opens.
            doc.Views.Redraw()

            ListKey.DisplayconduitRef = Preview 'Keep a reference to the class in the settings because we can try to redraw it after.
            ListKey.Show()
            ListKey.BringToFront()
            AttributeListForm.Dispose()

            Return Rhino.Commands.Result.Success
        End If
    End Function

    ''' <summary>
    ''' Draws each object in the colour of its value for the analysed attribute; the selection
    ''' colour wins over the value colour.
    ''' </summary>
    Public Class AnalysisDisplayConduit
        Inherits Rhino.Display.DisplayConduit

        ''' <summary>
        ''' List of Attributes that contains values and key. Values will be shown depending on its DisplayColor.
        ''' </summary>
        ''' <returns></returns>
        Public Property AttrValuesList As New List(Of AttributeValueStat)

        ''' <summary>
        ''' Value to display to display the color of the model for anything that doesn't have the attribute.
        ''' </summary>
        ''' <returns></returns>
        Public Property MissingAttributeValue As String

        ''' <summary>
        ''' Kep the name of the attribute we are analysing to read it on objects
        ''' </summary>
        ''' <returns></returns>
        Public Property AttributeName As String

        Private InstObjParentsList As New Dictionary(Of Guid, InstanceObject) 'we may need to know the SOLID instance in regards of any of its inner object (holded by a hash table) that we are in edit

        Sub New(attrValuesList As List(Of AttributeValueStat), missingAttributeValue As String, SelectedAttributeName As String, doc As RhinoDoc)
            Me.AttrValuesList = attrValuesList
            Me.MissingAttributeValue = missingAttributeValue
            Me.AttributeName = SelectedAttributeName
            Me.InstObjParentsList = RhinoFunctions.GetInstanceobjectsParents(doc)
        End Sub

        ''' <summary>
        ''' Runs for every drawn object, not only those counted in the analysis.
        ''' </summary>
        Protected Overrides Sub PreDrawObject(e As Display.DrawObjectEventArgs)

            MyBase.PreDrawObject(e)

            Dim ObjectAttrvalue As String = RhinoFunctions.GetUserString(e.RhinoObject, Me.AttributeName, Nothing) 'Get the string of the current attribute name 
            If (ObjectAttrvalue Is Nothing) Then
                ObjectAttrvalue = Me.MissingAttributeValue
            End If


            Dim ActivePipelineObjectColor As Color
            ' An object hidden during the analysis, or edited afterwards, can carry a value not in
            ' the list and falls to DarkGray.
            Dim MatchingAttributeValue = AttrValuesList.Find(Function(x) x.Value = ObjectAttrvalue)
            If MatchingAttributeValue IsNot Nothing Then
                ActivePipelineObjectColor = MatchingAttributeValue.DisplayColor
            Else 'We should not have a missing attribute here anymore but if the value is not on the list for some reson
                ActivePipelineObjectColor = System.Drawing.Color.DarkGray
            End If

            If e.RhinoObject.IsSelected(True) Then
                ActivePipelineObjectColor = Rhino.ApplicationSettings.AppearanceSettings.SelectedObjectColor
            Else
                ' Geometry inside a block definition takes the selection colour when its parent
                ' instance is selected.
                If (e.RhinoObject.IsInstanceDefinitionGeometry) Then
                    If Me.InstObjParentsList.ContainsKey(e.RhinoObject.Id) Then
                        If Me.InstObjParentsList.Item(e.RhinoObject.Id).IsSelected(True) Then
                            ActivePipelineObjectColor = Rhino.ApplicationSettings.AppearanceSettings.SelectedObjectColor
                        End If
                    End If
                End If
            End If


            ' Curves, points and any type not replaced below are drawn by Rhino with these
            ' colours.
            e.Display.DisplayPipelineAttributes.ObjectColor = ActivePipelineObjectColor
            e.Display.DisplayPipelineAttributes.CurveColor = ActivePipelineObjectColor
            Dim MyDisplayMat As New Rhino.Display.DisplayMaterial(ActivePipelineObjectColor)

            If e.RhinoObject.Geometry.ObjectType = Rhino.DocObjects.ObjectType.Brep Then
                ' Breps and meshes are drawn as wires only, in the value colour; DrawObject False
                ' stops Rhino from also drawing them normally.
                e.DrawObject = False
                e.Display.DrawBrepWires(Rhino.Geometry.Brep.TryConvertBrep(e.RhinoObject.Geometry), ActivePipelineObjectColor)
            ElseIf e.RhinoObject.Geometry.ObjectType = Rhino.DocObjects.ObjectType.Mesh Then
                e.DrawObject = False
                e.Display.DrawMeshWires(TryCast(e.RhinoObject.Geometry, Rhino.Geometry.Mesh), ActivePipelineObjectColor)
            ElseIf (e.RhinoObject.Geometry.HasBrepForm) Then 'it is ok to convert it.
                e.DrawObject = False ' We can bypass the procedure that it is suppose to draw.
                e.Display.DrawBrepWires(Rhino.Geometry.Brep.TryConvertBrep(e.RhinoObject.Geometry), ActivePipelineObjectColor)


            End If


        End Sub

    End Class
End Class
End Namespace
