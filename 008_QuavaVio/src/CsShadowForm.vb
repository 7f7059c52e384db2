' Edits drop-shadow settings (visibility, angle, offset, opacity, clipping) both as application
' defaults in csApp.Settings and on each selected symbol reference whose data object is a CsPlant.
' Load fills the controls from the defaults, then SetSelection overwrites them from the selected
' plants. Apply writes the controls back to the defaults and to every selected plant, then redraws
' each plant. The shared cancelEvents flag lets code set controls without the change handlers
' feeding values back through the Opacity setter. A compass picture and the angle text box are
' kept in step: clicking a compass sector writes a preset angle, and typing a preset angle picks
' the matching picture.
Imports WW.Cad.Model
Imports WW.Cad.Drawing
Imports WW.Cad.Model.Entities
Imports WW.Collections

Public Class CsShadowForm
    ''' <summary>
    ''' Set while code, not the user, changes controls, so the ValueChanged handlers skip writing
    ''' Opacity back.
    ''' </summary>
    Private cancelEvents As Boolean
    ''' <summary>
    ''' The slider itself holds the value; the setter also pushes it straight into csApp.Settings,
    ''' so moving the slider changes the default without pressing Apply.
    ''' </summary>
    Private Property Opacity As Integer
        Get
            Return sliderOpacity.Value
        End Get
        Set(value As Integer)
            ' Raising the flag around the slider assignment keeps sliderOpacity_ValueChanged from
            ' calling this setter again.
            cancelEvents = True
            sliderOpacity.Value = value
            csApp.Settings.ShadowOpacity = value
            cancelEvents = False
        End Set
    End Property

    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        ' Index 0 of cmbVisible and cmbClip maps to True and any other index maps to False, here
        ' and in SetSelection and Load.
        If cmbVisible.SelectedIndex = 0 Then
            csApp.Settings.ShadowVisible = True
        Else
            csApp.Settings.ShadowVisible = False
        End If
        ' CDbl parses with the current culture; text it cannot convert raises an exception here,
        ' before any plant is changed.
        csApp.Settings.ShadowAngle = CDbl(txtAngle.Text)
        csApp.Settings.ShadowOffset = CDbl(txtOffset.Text)
        If cmbClip.SelectedIndex = 0 Then
            csApp.Settings.ShadowClip = True
        Else
            csApp.Settings.ShadowClip = False
        End If

        Dim csEnt As CsEntity
        Dim csPlant As CsPlant
        If Not csApp.ActiveDocument Is Nothing Then
            ' Only selected CsSymbolReference entities carrying a CsPlant data object receive the
            ' values; other selected entities are left untouched.
            For Each csEnt In csApp.ActiveDocument.Selection.Items
                If csEnt.EntityType = "CsSymbolReference" Then
                    If Not csEnt.DataObject Is Nothing Then
                        If csEnt.DataObject.ObjectType = CsDataObjectType.CsPlant Then
                            csPlant = CType(csEnt.DataObject, CsPlant)
                            If cmbVisible.SelectedIndex = 0 Then
                                csPlant.ShadowVisible = True
                            Else
                                csPlant.ShadowVisible = False
                            End If
                            csPlant.ShadowAngle = CDbl(txtAngle.Text)
                            csPlant.ShadowOffset = CDbl(txtOffset.Text)
                            ' Opacity comes from the slider; the defaults already hold it because
                            ' the setter wrote them when the slider moved.
                            csPlant.ShadowOpacity = Opacity
                            If cmbClip.SelectedIndex = 0 Then
                                csPlant.ShadowClip = True
                            Else
                                csPlant.ShadowClip = False
                            End If
                            csEnt.Update(CsUpdateType.Redraw)
                        End If
                    End If
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Fills the controls from the selected plants. With several plants each overwrites the
    ''' previous one, so the last plant in Selection.Items is what shows, and the Opacity assignment
    ''' also copies that plant's opacity into csApp.Settings. With no plant selected the controls
    ''' keep their current values.
    ''' </summary>
    Public Sub SetSelection()
        Dim csEnt As CsEntity
        Dim csPlant As CsPlant
        If Not csApp.ActiveDocument Is Nothing Then
            For Each csEnt In csApp.ActiveDocument.Selection.Items
                If csEnt.EntityType = "CsSymbolReference" Then
                    If Not csEnt.DataObject Is Nothing Then
                        If csEnt.DataObject.ObjectType = CsDataObjectType.CsPlant Then
                            csPlant = CType(csEnt.DataObject, CsPlant)
                            cancelEvents = True
                            If csPlant.ShadowVisible Then
                                cmbVisible.SelectedIndex = 0
                            Else
                                cmbVisible.SelectedIndex = 1
                            End If
                            ' Rounded to two decimals, e.g. 45.1234 shows as "45.12", while
                            ' exactly 45 shows as "45" so txtAngle_TextChanged finds its preset
                            ' picture.
                            txtAngle.Text = CStr(Math.Round(csPlant.ShadowAngle, 2))
                            txtOffset.Text = CStr(Math.Round(csPlant.ShadowOffset, 2))
                            Opacity = CInt(csPlant.ShadowOpacity)
                            If csPlant.ShadowClip Then
                                cmbClip.SelectedIndex = 0
                            Else
                                cmbClip.SelectedIndex = 1
                            End If
                            cancelEvents = False
                        End If
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub CsShadowForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Pairs with LoadFormSettings in the Load handler.
        SaveFormSettings(Me)
    End Sub
    Private Sub CsShadowForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ixrorioHelp.HelpNamespace = csApp.Path & "\help.chm"
        ixrorioHelp.SetHelpKeyword(Me, "Leader")
        ixrorioHelp.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)
        LoadFormSettings(Me)

        ' Order matters here: the defaults fill the controls first, then SetSelection replaces
        ' them with the selected plant's values.
        cancelEvents = True
        ' Image 1 is the picture for angle 0; txtAngle_TextChanged replaces it once the angle text
        ' is set.
        picMain.BackgroundImage = ilMain.Images(1)
        If csApp.Settings.ShadowVisible Then
            cmbVisible.SelectedIndex = 0
        Else
            cmbVisible.SelectedIndex = 1
        End If
        txtAngle.Text = Math.Round(csApp.Settings.ShadowAngle, 2)
        txtOffset.Text = Math.Round(csApp.Settings.ShadowOffset, 2)
        Opacity = csApp.Settings.ShadowOpacity
        If csApp.Settings.ShadowClip Then
            cmbClip.SelectedIndex = 0
        Else
            cmbClip.SelectedIndex = 1
        End If
        SetSelection()
        cancelEvents = False
    End Sub

    Private Sub txtAngle_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtAngle.Validating
        If validateNumTextBox(sender) Then

        End If

    End Sub
    Private Sub txtOffset_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtOffset.Validating
        If validateNumTextBox(sender) Then

        End If
    End Sub

    Private Sub picMain_Click(sender As Object, e As EventArgs) Handles picMain.Click
        Exit Sub
    End Sub
    Private Sub picMain_MouseUp(sender As Object, e As MouseEventArgs) Handles picMain.MouseUp
        ' The angle uses 100 - e.Y, mirroring y about the picture centre so upward is positive;
        ' the distance can use the raw e.Y because that mirror leaves the distance from (50, 50)
        ' unchanged.
        Dim Angle As Double = getAngle(New System.Windows.Point(50, 50), New System.Windows.Point(e.X, 100 - e.Y))
        Dim Distance As Double = getDistance(New System.Windows.Point(50, 50), New System.Windows.Point(e.X, e.Y))
        ' Only clicks in the ring 29 to 50 pixels from the centre count; clicks near the middle or
        ' in the corners do nothing.
        If Distance >= 29 And Distance <= 50 Then
            ' Each preset owns a 45-degree band centred on it, e.g. an angle of 30 falls in 22.5
            ' to 67.5 and selects 45 with image 2; the band from 337.5 to 360 wraps back to 0.
            If Angle >= 0 And Angle < 22.5 Then
                txtAngle.Text = "0"
                picMain.BackgroundImage = ilMain.Images(1)
            ElseIf Angle >= 22.5 And Angle < 67.5 Then
                txtAngle.Text = "45"
                picMain.BackgroundImage = ilMain.Images(2)
            ElseIf Angle >= 67.5 And Angle < 112.5 Then
                txtAngle.Text = "90"
                picMain.BackgroundImage = ilMain.Images(3)
            ElseIf Angle >= 112.5 And Angle < 157.5 Then
                txtAngle.Text = "135"
                picMain.BackgroundImage = ilMain.Images(4)
            ElseIf Angle >= 157.5 And Angle < 202.5 Then
                txtAngle.Text = "180"
                picMain.BackgroundImage = ilMain.Images(5)
            ElseIf Angle >= 202.5 And Angle < 247.5 Then
                txtAngle.Text = "225"
                picMain.BackgroundImage = ilMain.Images(6)
            ElseIf Angle >= 247.5 And Angle < 292.5 Then
                txtAngle.Text = "270"
                picMain.BackgroundImage = ilMain.Images(7)
            ElseIf Angle >= 282.5 And Angle < 337.5 Then
                txtAngle.Text = "315"
                picMain.BackgroundImage = ilMain.Images(8)
            ElseIf Angle >= 337.5 And Angle <= 360 Then
                txtAngle.Text = "0"
                picMain.BackgroundImage = ilMain.Images(1)
            End If
        End If
    End Sub

    Private Sub txtAngle_TextChanged(sender As Object, e As EventArgs) Handles txtAngle.TextChanged
        ' Exact string match: only the eight preset texts pick images 1 to 8, so "45.0" or any
        ' other value shows image 0.
        Select Case txtAngle.Text
            Case "0"
                picMain.BackgroundImage = ilMain.Images(1)
            Case "45"
                picMain.BackgroundImage = ilMain.Images(2)
            Case "90"
                picMain.BackgroundImage = ilMain.Images(3)
            Case "135"
                picMain.BackgroundImage = ilMain.Images(4)
            Case "180"
                picMain.BackgroundImage = ilMain.Images(5)
            Case "225"
                picMain.BackgroundImage = ilMain.Images(6)
            Case "270"
                picMain.BackgroundImage = ilMain.Images(7)
            Case "315"
                picMain.BackgroundImage = ilMain.Images(8)
            Case Else
                picMain.BackgroundImage = ilMain.Images(0)
        End Select
    End Sub

    Private Sub sliderOpacity_ValueChanged(sender As Object, e As EventArgs) Handles sliderOpacity.ValueChanged
        ' sender is late-bound, so Value is read by name at run time; the flag stops the loop when
        ' the Opacity setter itself moves the slider.
        If Not cancelEvents Then Opacity = sender.Value
    End Sub
    Private Sub numOpacity_ValueChanged(sender As Object, e As EventArgs)
        If Not cancelEvents Then Opacity = sender.Value
    End Sub
End Class
