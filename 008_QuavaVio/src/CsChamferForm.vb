''' <summary>
''' Dialog for choosing a chamfer style and distance before switching the active document into
''' fillet/chamfer mode. Both choices go to csApp.Settings as soon as they are made: the type when a
''' picture is clicked, and the distance when the text box validates. Because of this, Cancel does
''' not undo them. OK copies only the type to the document, so the distance reaches it only through
''' settings.
''' </summary>
Public Class CsChamferForm

#Region "Variables"
    Private pType As CsFilletChamfer.CsFilletChamferType = CsFilletChamfer.CsFilletChamferType.Chamfer
#End Region

#Region "Properties"
    Public Property Type As CsFilletChamfer.CsFilletChamferType
        Get
            Type = pType
        End Get
        Set(ByVal value As CsFilletChamfer.CsFilletChamferType)
            pType = value

            ' Chamfer shows images 1 and 2, and any other type shows 0 and 3, so the two pictures
            ' swap looks to mark which one is selected.
            If pType = CsFilletChamfer.CsFilletChamferType.Chamfer Then
                picChamfer.BackgroundImage = ilTypes.Images(1)
                picChamferX2.BackgroundImage = ilTypes.Images(2)
            Else
                picChamfer.BackgroundImage = ilTypes.Images(0)
                picChamferX2.BackgroundImage = ilTypes.Images(3)
            End If
        End Set
    End Property
#End Region

#Region "Form methods"
    Private Sub CsChamferForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        SaveFormSettings(Me)
    End Sub

    Private Sub CsChamferForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadFormSettings(Me)

        ' Assigning through the property rather than pType runs the setter, which refreshes the
        ' pictures.
        Me.Type = csApp.Settings.ChamferType
        ' Settings hold feet. Converted to display units and shown at full precision.
        txtDistance.Text = convFeetToUnits(csApp.Settings.ChamferDistance)

        txtDistance.SelectAll()
        txtDistance.Focus()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        csApp.ActiveDocument.filletChamfer.Type = Me.Type
        csApp.ActiveDocument.Mode = CsMode.FilletChamfer

        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub


    Private Sub txtDistance_KeyUp(sender As Object, e As KeyEventArgs) Handles txtDistance.KeyUp
        ' Enter only moves focus to OK, which normally fires Validating and stores the distance.
        ' It does not press OK.
        If e.KeyCode = Keys.Enter Then
            btnOK.Focus()
        End If
    End Sub

    Private Sub txtDistance_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtDistance.Validating
        ' Check the entered distance
        Dim dV As Double = validateDistanceTextBox(sender, True)
        ' NaN marks invalid input, so the stored distance stays unchanged. e.Cancel is left unset,
        ' so focus can still leave the box.
        If Not (Double.IsNaN(dV)) Then
            csApp.Settings.ChamferDistance = convUnitsToFeet(dV)
        End If
    End Sub

#End Region

#Region "Type methods"
    Private Sub picChamfer_Click(sender As Object, e As EventArgs) Handles picChamfer.Click
        Me.Type = CsFilletChamfer.CsFilletChamferType.Chamfer
        ' Saved immediately, so the choice survives Cancel.
        csApp.Settings.ChamferType = Me.Type
    End Sub

    Private Sub picChamferX2_Click(sender As Object, e As EventArgs) Handles picChamferX2.Click
        Me.Type = CsFilletChamfer.CsFilletChamferType.ChamferX2
        csApp.Settings.ChamferType = Me.Type
    End Sub
#End Region


End Class
