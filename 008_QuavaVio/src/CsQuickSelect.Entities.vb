' Drives a selection dialog that builds a filter from what the active drawing holds. On load it
' scans the document's entities so that only the kinds present are listed. Choosing a kind fills
' the property list, and choosing a property shows the matching value editor and operator set. The
' value editors (cmbValue, txtValue and the tsProperties toolstrip) share one screen position, so
' only one is shown at a time. The ">" and "<" operators exist in cmbOperator only while a numeric
' property is chosen, because ValueOperator reads the operator purely by index. OK hands off to
' applySelection, Close clears entTotal and closes, and closing saves the form settings.
Imports QuavaVio.App.CsAddIn.DataObject

Partial Public Class CsQuickSelect
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Setting the mode stores it in selMode and restyles the three mode buttons. The active button
    ''' gets a white background and a SteelBlue border, and the other two are dark gray with black
    ''' borders. The getter just returns selMode. A mode value outside the three cases is stored
    ''' without any restyling.
    ''' </summary>
    Private Property SelectionModifierMode() As CsSelectionModifierMode
        Get
            Return selMode
        End Get
        Set(ByVal value As CsSelectionModifierMode)

            selMode = value

            Select Case selMode

                Case CsSelectionModifierMode.Overwrite

                    btnSelectionModifierNew.BackColor = Color.White
                    btnSelectionModifierAdd.BackColor = Color.DarkGray
                    btnSelectionModifierRemove.BackColor = Color.DarkGray

                    btnSelectionModifierNew.FlatAppearance.BorderColor = Color.SteelBlue
                    btnSelectionModifierAdd.FlatAppearance.BorderColor = Color.Black
                    btnSelectionModifierRemove.FlatAppearance.BorderColor = Color.Black

                Case CsSelectionModifierMode.Append

                    btnSelectionModifierNew.BackColor = Color.DarkGray
                    btnSelectionModifierAdd.BackColor = Color.White
                    btnSelectionModifierRemove.BackColor = Color.DarkGray

                    btnSelectionModifierNew.FlatAppearance.BorderColor = Color.Black
                    btnSelectionModifierAdd.FlatAppearance.BorderColor = Color.SteelBlue
                    btnSelectionModifierRemove.FlatAppearance.BorderColor = Color.Black

                Case CsSelectionModifierMode.Remove

                    btnSelectionModifierNew.BackColor = Color.DarkGray
                    btnSelectionModifierAdd.BackColor = Color.DarkGray
                    btnSelectionModifierRemove.BackColor = Color.White

                    btnSelectionModifierNew.FlatAppearance.BorderColor = Color.Black
                    btnSelectionModifierAdd.FlatAppearance.BorderColor = Color.Black
                    btnSelectionModifierRemove.FlatAppearance.BorderColor = Color.SteelBlue

            End Select

        End Set
    End Property

    ''' <summary>
    ''' Translates cmbOperator's position into an operator, so its items must stay in the order
    ''' Equals, NotEquals, then the greater/less pair appended by
    ''' cmbProperties_SelectedIndexChanged. Indexes 2 and 3 are only reachable while those two items
    ''' exist. Any other index, such as -1 with nothing selected, leaves the Select without a
    ''' Return, so the property yields the enum's default value.
    ''' </summary>
    Private ReadOnly Property ValueOperator() As CsValueOperator
        Get

            Select Case cmbOperator.SelectedIndex

                Case 0
                    Return CsValueOperator.Equals

                Case 1
                    Return CsValueOperator.NotEquals

                Case 2
                    Return CsValueOperator.GreaterThan

                Case 3
                    Return CsValueOperator.LessThan

            End Select

        End Get
    End Property

    ''' <summary>
    ''' Runs on every close, including the one raised by btnClose, so the form settings are saved
    ''' whichever way the dialog is dismissed.
    ''' </summary>
    Private Sub CsQuickSelect_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        SaveFormSettings(Me)

    End Sub

    Private Sub CsQuickSelect_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave

    End Sub

    Private Sub CsQuickSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Runs first, so any of the assignments below that touch the same members take precedence
        ' over restored values.
        LoadFormSettings(Me)

        ' Starting values for the color, thickness and line style filter values.
        valueColor.Inherited = False
        valueColor.Color = Windows.Media.Colors.Black

        valueThickness.Inherited = True
        valueThickness.Thickness = 0.01

        valueLineStyle = CsLineStyle.Continuous

        ' Index 0 is the first operator, which ValueOperator reads as Equals.
        cmbOperator.SelectedIndex = 0

        ' Goes through the property setter, so the New button is highlighted as well as selMode
        ' being set.
        SelectionModifierMode = CsSelectionModifierMode.Overwrite

        ' Set after LoadFormSettings, so the dialog opens at this fixed size even if a saved size
        ' was restored.
        Me.Size = New Size(248, 277)

        ' tsProperties and txtValue are stacked exactly over cmbValue.
        ' cmbProperties_SelectedIndexChanged makes at most one of the three visible, which gives a
        ' single value slot.
        tsProperties.Visible = False
        tsProperties.Left = cmbValue.Left
        tsProperties.Top = cmbValue.Top

        txtValue.Visible = False
        txtValue.Left = cmbValue.Left
        txtValue.Top = cmbValue.Top

        Label7.Visible = False
        Label7.Text = ""

        ' Fills cmbEntityType last, once the editors are in their starting state.
        Call setEntities()

    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' OK applies the selection but leaves the dialog open; only btnClose closes it.
        Call applySelection()

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        ' entTotal is cleared before Close, so nothing gathered by the dialog remains once it is
        ' closed. Close then raises FormClosing, which saves the settings.
        entTotal.Clear()

        Me.Close()


    End Sub


    ''' <summary>
    ''' Lists in cmbEntityType only the entity kinds found in the active document, each at most
    ''' once. A single pass sets one flag per kind. Drawing kinds come from the EntityType string,
    ''' and irrigation and landscape kinds come from the attached DataObject's ObjectType, so one
    ''' entity can raise one flag from each group. The list order is then fixed by the If chain
    ''' below, not by the order entities appear, and items are appended without clearing the list.
    ''' </summary>
    Private Sub setEntities()

        Dim hasPolyline As Boolean
        Dim hasCurve As Boolean
        Dim hasArc As Boolean
        Dim hasCircle As Boolean
        Dim hasImage As Boolean
        Dim hasText As Boolean
        Dim hasLeader As Boolean
        Dim hasDimension As Boolean
        Dim hasSymbolRef As Boolean
        Dim hasRevisionCloud As Boolean

        Dim hasWaterSource As Boolean
        Dim hasSprinkler As Boolean
        Dim hasValve As Boolean
        Dim hasMainlinePipe As Boolean
        Dim hasLateralPipe As Boolean
        Dim hasSleeving As Boolean
        Dim hasBackflow As Boolean
        Dim hasFilter As Boolean
        Dim hasTubing As Boolean
        Dim hasAccessory As Boolean
        Dim hasPlant As Boolean
        Dim hasArea As Boolean
        Dim hasLandscape As Boolean


        For Each ent As CsEntity In csApp.ActiveDocument.Entities

            Select Case ent.EntityType

                Case "CsPolyline"
                    hasPolyline = True

                Case "CsCurve"
                    hasCurve = True

                Case "CsArc"
                    hasArc = True

                ' CsEllipse entities are listed under the label "Ellipse & Circle".
                Case "CsEllipse"
                    hasCircle = True

                Case "CsImage"
                    hasImage = True

                Case "CsText"
                    hasText = True

                Case "CsLeader"
                    hasLeader = True

                Case "CsDimension"
                    hasDimension = True

                Case "CsSymbolReference"
                    hasSymbolRef = True

                Case "CsRevisionCloud"
                    hasRevisionCloud = True


            End Select

            ' Entities with no DataObject contribute only through their EntityType.
            If Not ent.DataObject Is Nothing Then

                Select Case ent.DataObject.ObjectType

                    Case CsDataObjectType.CsWaterSource
                        hasWaterSource = True

                    Case CsDataObjectType.CsSprinkler
                        hasSprinkler = True

                    Case CsDataObjectType.CsValve
                        hasValve = True

                    Case CsDataObjectType.CsPipe

                        ' Pipes are split by their Type into three separate list entries. A pipe
                        ' whose Type is none of these three adds no entry.
                        Dim pipe As CsPipe = DirectCast(ent.DataObject, CsPipe)

                        Select Case pipe.Type

                            Case CsPipeType.Lateral
                                hasLateralPipe = True

                            Case CsPipeType.Mainline
                                hasMainlinePipe = True

                            Case CsPipeType.Sleeving
                                hasSleeving = True

                        End Select

                    Case CsDataObjectType.CsBackflow
                        hasBackflow = True

                    Case CsDataObjectType.CsFilter
                        hasFilter = True

                    Case CsDataObjectType.CsDripTubing
                        hasTubing = True

                    Case CsDataObjectType.CsAccessory
                        hasAccessory = True

                    Case CsDataObjectType.CsPlant
                        hasPlant = True

                    Case CsDataObjectType.CsArea
                        hasArea = True

                    Case CsDataObjectType.CsMiscLandscape
                        hasLandscape = True

                End Select

            End If

        Next

        ' Labels added here must match the Case strings in cmbEntityType_SelectedIndexChanged
        ' exactly, or the chosen kind gets only the four common properties. For example, a
        ' document with one polyline and one sprinkler yields the list "Line", "Sprinkler".
        If hasPolyline = True Then
            cmbEntityType.Items.Add("Line")
        End If
        If hasCurve = True Then
            cmbEntityType.Items.Add("Curve")
        End If
        If hasArc = True Then
            cmbEntityType.Items.Add("Arc")
        End If
        If hasCircle = True Then
            cmbEntityType.Items.Add("Ellipse & Circle")
        End If
        If hasImage = True Then
            cmbEntityType.Items.Add("Image")
        End If
        If hasText = True Then
            cmbEntityType.Items.Add("Text")
        End If
        If hasLeader = True Then
            cmbEntityType.Items.Add("Leader")
        End If
        If hasDimension = True Then
            cmbEntityType.Items.Add("Dimension")
        End If

        If hasSymbolRef = True Then
            cmbEntityType.Items.Add("Symbol Reference")
        End If
        If hasRevisionCloud = True Then
            cmbEntityType.Items.Add("Revision Cloud")
        End If

        ' Data-object kinds are listed in this order (water source, backflow, filter, valve,
        ' sprinkler, pipes, tubing and so on), which differs from the order their flags are
        ' declared.
        If hasWaterSource = True Then
            cmbEntityType.Items.Add("Water Source")
        End If
        If hasBackflow = True Then
            cmbEntityType.Items.Add("Backflow Device")
        End If
        If hasFilter = True Then
            cmbEntityType.Items.Add("Filter")
        End If
        If hasValve = True Then
            cmbEntityType.Items.Add("Control Valve")
        End If
        If hasSprinkler = True Then
            cmbEntityType.Items.Add("Sprinkler")
        End If
        If hasMainlinePipe = True Then
            cmbEntityType.Items.Add("Mainline Pipe")
        End If
        If hasLateralPipe = True Then
            cmbEntityType.Items.Add("Lateral Pipe")
        End If
        If hasSleeving = True Then
            cmbEntityType.Items.Add("Sleeving")
        End If
        If hasTubing = True Then
            cmbEntityType.Items.Add("Drip Tubing")
        End If
        If hasAccessory = True Then
            cmbEntityType.Items.Add("Accessory")
        End If
        If hasPlant = True Then
            cmbEntityType.Items.Add("Plant")
        End If
        If hasArea = True Then
            cmbEntityType.Items.Add("Area")
        End If
        If hasLandscape = True Then
            cmbEntityType.Items.Add("Misc Landscape")
        End If

    End Sub


    ''' <summary>
    ''' Rebuilds cmbProperties for the chosen kind. The four common properties always come first,
    ''' followed by any kind-specific ones. Each label must match a Case in
    ''' cmbProperties_SelectedIndexChanged, which decides the editor and operators for it. Kinds
    ''' with empty cases, such as Image or Accessory, offer only the four common properties.
    ''' </summary>
    Private Sub cmbEntityType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbEntityType.SelectedIndexChanged

        cmbProperties.Items.Clear()
        cmbProperties.Items.Add("Layer")
        cmbProperties.Items.Add("Color")
        cmbProperties.Items.Add("Line Style")
        cmbProperties.Items.Add("Line Thickness")

        Select Case cmbEntityType.SelectedItem

            Case "Line"
                cmbProperties.Items.Add("Length")
            Case "Curve"
                cmbProperties.Items.Add("Length")
            Case "Arc"
                cmbProperties.Items.Add("Length")
            Case "Ellipse & Circle"

            Case "Image"

            Case "Text"
                cmbProperties.Items.Add("Text Value")
            Case "Leader"
                cmbProperties.Items.Add("Text Value")
            Case "Dimension"
                cmbProperties.Items.Add("Dimension Value")
            Case "Symbol Reference"

            Case "Revision Cloud"

            Case "Water Source"

            Case "Sprinkler"
                cmbProperties.Items.Add("Sprinkler Manufacturer")
                cmbProperties.Items.Add("Sprinkler Category")
                cmbProperties.Items.Add("Nozzle")
                cmbProperties.Items.Add("Nozzle Body")
            Case "Control Valve"
                cmbProperties.Items.Add("Control Valve Manufacturer")
                cmbProperties.Items.Add("Control Valve Name")
            Case "Mainline Pipe"
                cmbProperties.Items.Add("Mainline Pipe Category")
                cmbProperties.Items.Add("Mainline Pipe Name")
                cmbProperties.Items.Add("Mainline Pipe Length")
            Case "Lateral Pipe"
                cmbProperties.Items.Add("Lateral Pipe Category")
                cmbProperties.Items.Add("Lateral Pipe Name")
                cmbProperties.Items.Add("Lateral Pipe Length")
            Case "Sleeving"
                cmbProperties.Items.Add("Sleeving Pipe Category")
                cmbProperties.Items.Add("Sleeving Pipe Name")
                cmbProperties.Items.Add("Sleeving Length")
            Case "Drip Tubing"
                cmbProperties.Items.Add("Drip Tubing Manufacturer")
                cmbProperties.Items.Add("Drip Tubing Name")
                cmbProperties.Items.Add("Drip Tubing Length")
            Case "Backflow Device"
                cmbProperties.Items.Add("Backflow Device Manufacturer")
                cmbProperties.Items.Add("Backflow Device Name")
            Case "Filter"
                cmbProperties.Items.Add("Filter Manufacturer")
                cmbProperties.Items.Add("Filter Name")

            Case "Accessory"

            Case "Plant"
                cmbProperties.Items.Add("Plant Category")
                cmbProperties.Items.Add("Plant Size")
            Case "Area"

                ' Area measurements follow the document's unit system. English units offer square
                ' and cubic feet and yards, and any other setting offers only square and cubic
                ' meters.
                If csApp.ActiveDocument.Units = CsUnits.English Then
                    cmbProperties.Items.Add("Square Feet")
                    cmbProperties.Items.Add("Cubic Feet")
                    cmbProperties.Items.Add("Square Yards")
                    cmbProperties.Items.Add("Cubic Yards")
                Else
                    cmbProperties.Items.Add("Square Meters")
                    cmbProperties.Items.Add("Cubic Meters")
                End If

            Case "Misc Landscape"

        End Select


    End Sub

    ''' <summary>
    ''' Resets the value area for the chosen property, then shows one editor. cmbValue is used for
    ''' Layer and data-object properties, and the tsProperties toolstrip with one of its three
    ''' buttons for Color, Line Style or Line Thickness. txtValue is used for typed values. Numeric
    ''' properties set valueAdded so that the greater/less operators are appended at indexes 2 and
    ''' 3, matching ValueOperator.
    ''' </summary>
    Private Sub cmbProperties_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbProperties.SelectedIndexChanged

        Dim valueAdded As Boolean = False

        ' Removes the greater/less pair left by a previous numeric property. Both sit at index 2
        ' in turn, so removing index 2 twice drops the items at 2 and 3. For example, with "< Less
        ' than" selected at index 3 out of four items, the removals leave two items and no
        ' selection (-1), so the index is reset to 0 (Equals).
        If cmbOperator.Items.Count > 2 Then
            cmbOperator.Items.RemoveAt(2)
            cmbOperator.Items.RemoveAt(2)
            If cmbOperator.SelectedIndex < 0 Then
                cmbOperator.SelectedIndex = 0
            End If
        End If

        ' Every editor is hidden first, so only the one shown below stays visible.
        txtValue.Visible = False
        cmbValue.Visible = False
        tsProperties.Visible = False

        tsColor.Visible = False
        tsActiveLineStyle.Visible = False
        tsActiveLineThickness.Visible = False


        ' The color filter value returns to inherited black on each property change.
        valueColor.Inherited = True
        valueColor.Color.R = 0
        valueColor.Color.G = 0
        valueColor.Color.B = 0

        Select Case cmbProperties.SelectedItem

            Case "Layer"
                Call setLayers()
                cmbValue.Visible = True

            Case "Color"
                tsProperties.Visible = True
                tsColor.Visible = True

            Case "Line Style"
                tsProperties.Visible = True
                tsActiveLineStyle.Visible = True

            Case "Line Thickness"
                tsProperties.Visible = True
                tsActiveLineThickness.Visible = True

            Case "Length"
                txtValue.Text = ""
                txtValue.Visible = True
                valueAdded = True

            ' Text Value uses the text box but leaves valueAdded False, so text offers only Equals
            ' and NotEquals.
            Case "Text Value"
                txtValue.Text = ""
                txtValue.Visible = True

            Case "Dimension Value"
                txtValue.Text = ""
                txtValue.Visible = True
                valueAdded = True

            Case "Sprinkler Manufacturer", "Sprinkler Category", "Nozzle", _
                "Nozzle Body", "Control Valve Manufacturer", "Control Valve Name", _
                "Mainline Pipe Category", "Mainline Pipe Name", "Lateral Pipe Category", _
                "Lateral Pipe Name", "Sleeving Pipe Category", "Sleeving Pipe Name", _
                "Drip Tubing Manufacturer", "Drip Tubing Name", "Backflow Device Manufacturer", _
                "Backflow Device Name", "Filter Manufacturer", "Filter Name", _
                "Plant Category", "Plant Size"

                ' These properties are picked from cmbValue rather than typed, and they get no
                ' greater/less operators.
                Call setDataObjectValues()
                cmbValue.Visible = True


            Case "Mainline Pipe Length", "Lateral Pipe Length", "Sleeving Length", "Drip Tubing Length"
                txtValue.Text = ""
                txtValue.Visible = True
                valueAdded = True

            Case "Square Feet", "Square Meters", "Square Yards", "Cubic Yards"
                txtValue.Text = ""
                txtValue.Visible = True
                valueAdded = True

            Case "Cubic Feet", "Cubic Meters"
                txtValue.Text = ""
                txtValue.Visible = True
                valueAdded = True

        End Select


        ' Appended after the removal at the top, so they land at indexes 2 and 3 when cmbOperator
        ' holds its two base items.
        If valueAdded = True Then
            cmbOperator.Items.Add("> Greater than")
            cmbOperator.Items.Add("< Less than")
        End If

    End Sub

End Class
