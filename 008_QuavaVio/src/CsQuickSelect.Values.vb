' Fills the quick-select form's value drop-down with the values of the chosen property, read from
' data objects on entities of the active sheet, and handles the form's smaller controls: the
' selection-mode buttons, the Enter key and numeric check on the typed value, and the color menu.
' setDataObjectValues turns the property name into the entity kinds and data-object type to
' accept. It then scans the document's entities and gathers values into a Collection keyed by the
' value itself, which drops repeats, before sorting them into cmbValue. The color handlers write
' into the shared valueColor and then call updateActiveColorControl so the control shows the new
' color.
Imports QuavaVio.modMain

Partial Public Class CsQuickSelect
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds cmbValue from the current document for whatever is selected in cmbProperties, so it
    ''' must run after that selection is made; it selects the first value found or tells the user
    ''' that nothing matched.
    ''' </summary>
    Private Sub setDataObjectValues()
        Dim doc As CsDocument = modMain.csApp.ActiveDocument
        Dim ent As CsEntity
        Dim typeMatched As Boolean
        Dim entityType As String
        ' Holds the EntityType strings an entity must match, and can hold more than one, as the
        ' plant properties show.
        Dim entityTypes As New Microsoft.VisualBasic.Collection
        ' Data-object type an entity's DataObject must have before any property is read from it.
        Dim tp As CsDataObjectType
        ' Values are added with themselves as the key, so adding one already present throws and
        ' the empty Catch swallows it, leaving one entry per value; Collection keys ignore case,
        ' so "Rain" and "rain" end up as whichever came first.
        Dim foundValues As New Collection

        ' The progress display stays open only for the scan of entities and is closed before the
        ' list is built and any message appears.
        OpenProgress()

        ' Cleared first so values from a previously chosen property never mix with the new ones.
        cmbValue.Items.Clear()
        Dim i As Integer
        Dim values() As String
        ' Properties not listed here leave entityTypes empty, so no entity matches and the "No values
        ' were set." message appears.
        Select Case cmbProperties.SelectedItem
            Case "Sprinkler Manufacturer", "Sprinkler Category", "Nozzle", "Nozzle Body"
                entityTypes.Add("CsSymbolReference")
                tp = CsDataObjectType.CsSprinkler
            Case "Control Valve Manufacturer", "Control Valve Name"
                entityTypes.Add("CsSymbolReference")
                tp = CsDataObjectType.CsValve
            Case "Mainline Pipe Category", "Mainline Pipe Name", "Lateral Pipe Category", "Lateral Pipe Name", "Sleeving Pipe Category", "Sleeving Pipe Name"
                entityTypes.Add("CsPolyline")
                tp = CsDataObjectType.CsPipe
            Case "Drip Tubing Manufacturer", "Drip Tubing Name"
                entityTypes.Add("CsPolyline")
                tp = CsDataObjectType.CsDripTubing
            Case "Backflow Device Manufacturer", "Backflow Device Name"
                entityTypes.Add("CsSymbolReference")
                tp = CsDataObjectType.CsBackflow
            Case "Filter Manufacturer", "Filter Name"
                entityTypes.Add("CsSymbolReference")
                tp = CsDataObjectType.CsFilter
            ' Plants are accepted whether drawn as symbol references or as polylines, so both
            ' names go into entityTypes.
            Case "Plant Category", "Plant Size"
                entityTypes.Add("CsSymbolReference")
                entityTypes.Add("CsPolyline")
                tp = CsDataObjectType.CsPlant
        End Select


        For Each ent In doc.Entities
            i = i + 1
            ' Only entities on the active sheet whose layer is visible and unlocked are
            ' considered; the three tests are joined with And, so all of them are evaluated for
            ' each entity.
            If ent.SheetNumber = doc.ActiveSheetNumber And doc.Layers(ent.Layer).Visible = True And doc.Layers(ent.Layer).Locked = False Then
                typeMatched = False
                ' Compares the entity's type name with each accepted name; one match is enough.
                For Each entityType In entityTypes
                    If ent.EntityType = entityType Then typeMatched = True
                Next

                If typeMatched = True Then
                    ' Entities without a data object are skipped, because ObjectType and the
                    ' property reads below need one.
                    If ent.DataObject IsNot Nothing Then
                        If ent.DataObject.ObjectType = tp Then ' The added entity contains a data object of the correct type

                            Select Case cmbProperties.SelectedItem
                                Case "Sprinkler Manufacturer"
                                    With CType(ent.DataObject, CsSprinkler)
                                        Try
                                            ' The same manufacturer on many sprinklers is stored
                                            ' once, because the second Add with that key throws
                                            ' and is ignored.
                                            foundValues.Add(.ManufacturerName, .ManufacturerName)
                                        Catch ex As Exception

                                        End Try
                                    End With
                                Case "Sprinkler Category"
                                    With CType(ent.DataObject, CsSprinkler)
                                        Try
                                            foundValues.Add(.TypeName, .TypeName)
                                        Catch ex As Exception

                                        End Try
                                    End With
                                Case "Nozzle"
                                    With CType(ent.DataObject, CsSprinkler)
                                        Try
                                            foundValues.Add(.Description, .Description)
                                        Catch ex As Exception

                                        End Try
                                    End With

                                Case "Nozzle Body"
                                    With CType(ent.DataObject, CsSprinkler)
                                        Try
                                            ' A sprinkler whose NozzleBody is Nothing throws on
                                            ' the member read; the Catch drops that entity and the
                                            ' scan goes on.
                                            foundValues.Add(.NozzleBody.Description, .NozzleBody.Description)
                                        Catch ex As Exception

                                        End Try
                                    End With
                                Case "Control Valve Manufacturer"
                                    With CType(ent.DataObject, CsValve)
                                        Try
                                            foundValues.Add(.ManufacturerName, .ManufacturerName)
                                        Catch ex As Exception

                                        End Try
                                    End With
                                Case "Control Valve Name"
                                    With CType(ent.DataObject, CsValve)
                                        Try
                                            foundValues.Add(.Description, .Description)
                                        Catch ex As Exception

                                        End Try
                                    End With
                                Case "Mainline Pipe Category"
                                    With CType(ent.DataObject, CsPipe)
                                        Try
                                            ' Mainline, lateral and sleeving pipes all carry a
                                            ' CsPipe, so the pipe Type filters them; with
                                            ' "Mainline Pipe Category" chosen, a lateral pipe adds
                                            ' nothing even though it passed the type check.
                                            If .Type = CsPipeType.Mainline Then foundValues.Add(.CategoryName, .CategoryName)
                                        Catch ex As Exception

                                        End Try
                                    End With
                                Case "Mainline Pipe Name"
                                    With CType(ent.DataObject, CsPipe)
                                        Try
                                            If .Type = CsPipeType.Mainline Then foundValues.Add(.Description, .Description)
                                        Catch ex As Exception

                                        End Try
                                    End With
                                Case "Lateral Pipe Category"
                                    With CType(ent.DataObject, CsPipe)
                                        Try
                                            If .Type = CsPipeType.Lateral Then foundValues.Add(.CategoryName, .CategoryName)
                                        Catch ex As Exception

                                        End Try
                                    End With
                                Case "Lateral Pipe Name"
                                    With CType(ent.DataObject, CsPipe)
                                        Try
                                            If .Type = CsPipeType.Lateral Then foundValues.Add(.Description, .Description)
                                        Catch ex As Exception

                                        End Try
                                    End With
                                Case "Sleeving Pipe Category"
                                    With CType(ent.DataObject, CsPipe)
                                        Try
                                            If .Type = CsPipeType.Sleeving Then foundValues.Add(.CategoryName, .CategoryName)
                                        Catch ex As Exception

                                        End Try
                                    End With
                                Case "Sleeving Pipe Name"
                                    With CType(ent.DataObject, CsPipe)
                                        Try
                                            If .Type = CsPipeType.Sleeving Then foundValues.Add(.Description, .Description)
                                        Catch ex As Exception

                                        End Try
                                    End With
                                Case "Drip Tubing Manufacturer"
                                    With CType(ent.DataObject, CsDripTubing)
                                        Try
                                            ' For drip tubing, the manufacturer entry lists the
                                            ' tubing's CategoryName.
                                            foundValues.Add(.CategoryName, .CategoryName)
                                        Catch ex As Exception

                                        End Try
                                    End With
                                Case "Drip Tubing Name"
                                    With CType(ent.DataObject, CsDripTubing)
                                        Try
                                            foundValues.Add(.Description, .Description)
                                        Catch ex As Exception

                                        End Try
                                    End With
                                Case "Backflow Device Manufacturer"
                                    With CType(ent.DataObject, CsBackflow)
                                        Try
                                            foundValues.Add(.ManufacturerName, .ManufacturerName)
                                        Catch ex As Exception

                                        End Try
                                    End With
                                Case "Backflow Device Name"
                                    With CType(ent.DataObject, CsBackflow)
                                        Try
                                            foundValues.Add(.Description, .Description)
                                        Catch ex As Exception

                                        End Try
                                    End With
                                Case "Filter Manufacturer"
                                    With CType(ent.DataObject, CsFilter)
                                        Try
                                            foundValues.Add(.ManufacturerName, .ManufacturerName)
                                        Catch ex As Exception

                                        End Try
                                    End With
                                Case "Filter Name"
                                    With CType(ent.DataObject, CsFilter)
                                        Try
                                            foundValues.Add(.Description, .Description)
                                        Catch ex As Exception

                                        End Try
                                    End With
                                Case "Plant Category"
                                    With CType(ent.DataObject, CsPlant)
                                        Try
                                            foundValues.Add(.PlantCategoryName, .PlantCategoryName)
                                        Catch ex As Exception

                                        End Try
                                    End With
                                Case "Plant Size"
                                    With CType(ent.DataObject, CsPlant)
                                        Try
                                            ' A plant with no current size throws when Name is
                                            ' read and is left out of the list.
                                            foundValues.Add(.CurrentPlantSize.Name, .CurrentPlantSize.Name)
                                        Catch ex As Exception

                                        End Try
                                    End With
                            End Select
                        End If
                    End If

                End If
            End If

        Next

        CloseProgress()

        ' Copies the values into an array for sorting; with no values found, the upper bound is
        ' -1, which gives an empty array, so both loops do nothing.
        ReDim values(foundValues.Count - 1)
        For i = 0 To foundValues.Count - 1
            ' Collection items are indexed from 1, hence i + 1 for the zero-based array.
            values(i) = CStr(foundValues.Item(i + 1))
        Next
        ' The sort compares text, not numbers, so sizes such as "10" and "9" come out as "10"
        ' before "9".
        Array.Sort(values)

        For i = 0 To values.Length - 1
            cmbValue.Items.Add(values(i))
        Next

        ' Selecting index 0 shows the first sorted value; an empty list leaves nothing selected
        ' and tells the user instead.
        If cmbValue.Items.Count > 0 Then cmbValue.SelectedIndex = 0 Else MsgBox("No values were set.")

    End Sub


    Private Sub btnSelectionModifierNew_Click(sender As System.Object, e As System.EventArgs) Handles btnSelectionModifierNew.Click
        ' Each of the three mode buttons only stores the mode; the selection it affects is built
        ' elsewhere.
        SelectionModifierMode = CsSelectionModifierMode.Overwrite
    End Sub

    Private Sub btnSelectionModifierAdd_Click(sender As System.Object, e As System.EventArgs) Handles btnSelectionModifierAdd.Click
        SelectionModifierMode = CsSelectionModifierMode.Append
    End Sub

    Private Sub btnSelectionModifierRemove_Click(sender As System.Object, e As System.EventArgs) Handles btnSelectionModifierRemove.Click
        SelectionModifierMode = CsSelectionModifierMode.Remove
    End Sub

    Private Sub txtValue_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtValue.KeyUp
        ' Pressing Enter in the value box applies the selection directly, without a separate
        ' button click.
        If e.KeyCode = Keys.Enter Then applySelection()
    End Sub

    Private Sub txtValue_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtValue.Validating

        ' Only the measurement properties get the numeric check; for any other property, whatever
        ' is typed passes validation.
        Select Case cmbProperties.SelectedItem
            Case "Length", "Square Feet", "Square Meters", "Square Yards", "Cubic Yards", "Cubic Feet", "Cubic Meters"
                If validateNumTextBox(sender, , True) Then
                Else
                End If
            Case Else

        End Select

    End Sub

    Private Sub tsColorClick(sender As Object, e As EventArgs) Handles tsColorWhite.Click, tsColorRed.Click, tsColorOrange.Click, tsColorYellow.Click, tsColorRoyalBlue.Click,
        tsColorMagenta.Click, tsColorLime.Click, tsColorLightGray.Click, tsColorInherited.Click, tsColorGreen.Click, tsColorGray.Click, tsColorDarkGrey.Click, tsColorBlue.Click,
    tsColorAqua.Click, tsColorViolet.Click, tsColorBlack.Click


        ' Choosing "inherited" also zeroes the RGB channels, so no explicit color from an earlier
        ' choice stays in valueColor.
        If sender Is tsColorInherited Then
            valueColor.Inherited = True
            valueColor.Color.R = 0
            valueColor.Color.G = 0
            valueColor.Color.B = 0
        Else
            Dim rgb() As String
            ' Each preset menu item keeps its color in Tag as "R,G,B"; a Tag of "255,128,0" gives
            ' R=255, G=128, B=0, and each part must be a whole number from 0 to 255 for CByte to
            ' accept it.
            rgb = CStr(sender.Tag).Split(CChar(","))
            valueColor.Inherited = False
            valueColor.Color.R = CByte(rgb(0))
            valueColor.Color.G = CByte(rgb(1))
            valueColor.Color.B = CByte(rgb(2))
        End If
        ' Called on both branches so the active color control always reflects the new valueColor.
        updateActiveColorControl()
    End Sub

    Private Sub tsColorCustom_Click(sender As System.Object, e As System.EventArgs) Handles tsColorCustom.Click
        ' Starts the dialog from the current color; a Nothing result leaves valueColor and the
        ' control unchanged.
        Dim chosenColor As Object = GetColorFromDialog(valueColor.Color) 'This can either be a Windows.Color object or a System.Color object
        If chosenColor IsNot Nothing Then
            ' Only a result whose type name is "Color" is applied, and it is then cast to the
            ' System.Windows.Media color that valueColor holds.
            If chosenColor.GetType().Name = "Color" Then
                valueColor.Inherited = False
                valueColor.Color = CType(chosenColor, System.Windows.Media.Color)
                updateActiveColorControl()
            End If
        End If
    End Sub

End Class
