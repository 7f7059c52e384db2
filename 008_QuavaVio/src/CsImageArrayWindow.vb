' Arranges the selected images of the active document into a row or a column, sized to a maximum
' length and spaced evenly. The orientation and alignment choices are kept in three backing
' fields, and each property setter also restyles the matching toggle buttons so the buttons show
' the current choice. On load the choices and lengths come from csApp.Settings. On Apply,
' saveSettings writes them back, and ApplySettingsToSelection resizes, positions and redraws the
' images only if both length boxes validate. Lengths are stored in feet and shown in display units
' through convFeetToUnits and convUnitsToFeet.
Imports System.Windows

Public Class CsImageArrayWindow

    Dim cancelEvents As Boolean

    Friend Enum OrientationEnum
        Horizonal = 0
        Vertical = 1
    End Enum

    Dim _Orientation As OrientationEnum
    ''' <summary>
    ''' Assign through this property rather than the field, so the Selected and UnSelected styles of
    ''' the two orientation buttons follow the value.
    ''' </summary>
    Private Property Orientation() As OrientationEnum
        Get
            Return _Orientation
        End Get
        Set(ByVal value As OrientationEnum)
            _Orientation = value

            If _Orientation = OrientationEnum.Horizonal Then
                btnOrientationHorizontal.Style = FindResource("ToggleButtonSelected")
                btnOrientationVertical.Style = FindResource("ToggleButtonUnSelected")
            Else
                btnOrientationHorizontal.Style = FindResource("ToggleButtonUnSelected")
                btnOrientationVertical.Style = FindResource("ToggleButtonSelected")
            End If
        End Set
    End Property

    Friend Enum HorizontalAlignmentEnum
        Left = 0
        Center = 1
        Right = 2
    End Enum
    Dim _HorizontalAlignment As HorizontalAlignmentEnum
    ''' <summary>
    ''' Exactly one of the three buttons gets the selected style. Any value other than Left or
    ''' Center falls into the Right branch.
    ''' </summary>
    Private Property HorizontalAlignment() As HorizontalAlignmentEnum
        Get
            Return _HorizontalAlignment
        End Get
        Set(ByVal value As HorizontalAlignmentEnum)
            _HorizontalAlignment = value

            If _HorizontalAlignment = HorizontalAlignmentEnum.Left Then
                btnHorizontalAlignmentLeft.Style = FindResource("ToggleButtonSelected")
                btnHorizontalAlignmentCenter.Style = FindResource("ToggleButtonUnSelected")
                btnHorizontalAlignmentRight.Style = FindResource("ToggleButtonUnSelected")
            ElseIf _HorizontalAlignment = HorizontalAlignmentEnum.Center Then
                btnHorizontalAlignmentLeft.Style = FindResource("ToggleButtonUnSelected")
                btnHorizontalAlignmentCenter.Style = FindResource("ToggleButtonSelected")
                btnHorizontalAlignmentRight.Style = FindResource("ToggleButtonUnSelected")
            Else
                btnHorizontalAlignmentLeft.Style = FindResource("ToggleButtonUnSelected")
                btnHorizontalAlignmentCenter.Style = FindResource("ToggleButtonUnSelected")
                btnHorizontalAlignmentRight.Style = FindResource("ToggleButtonSelected")
            End If
        End Set
    End Property

    Friend Enum VerticalAlignmentEnum
        Top = 0
        Center = 1
        Bottom = 2
    End Enum
    Dim _VerticalAlignment As VerticalAlignmentEnum
    ''' <summary>
    ''' Same scheme as HorizontalAlignment: any value other than Top or Center styles the Bottom
    ''' button as selected.
    ''' </summary>
    Private Property VerticalAlignment() As VerticalAlignmentEnum
        Get
            Return _VerticalAlignment
        End Get
        Set(ByVal value As VerticalAlignmentEnum)
            _VerticalAlignment = value

            If _VerticalAlignment = VerticalAlignmentEnum.Top Then
                btnVerticalAlignmentTop.Style = FindResource("ToggleButtonSelected")
                btnVerticalAlignmentCenter.Style = FindResource("ToggleButtonUnSelected")
                btnVerticalAlignmentBottom.Style = FindResource("ToggleButtonUnSelected")
            ElseIf _VerticalAlignment = VerticalAlignmentEnum.Center Then
                btnVerticalAlignmentTop.Style = FindResource("ToggleButtonUnSelected")
                btnVerticalAlignmentCenter.Style = FindResource("ToggleButtonSelected")
                btnVerticalAlignmentBottom.Style = FindResource("ToggleButtonUnSelected")
            Else
                btnVerticalAlignmentTop.Style = FindResource("ToggleButtonUnSelected")
                btnVerticalAlignmentCenter.Style = FindResource("ToggleButtonUnSelected")
                btnVerticalAlignmentBottom.Style = FindResource("ToggleButtonSelected")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The property assignments below restyle the toggle buttons as a side effect, so the window
    ''' opens showing the saved choices.
    ''' </summary>
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs)
        LoadFormSettings(Me)

        cancelEvents = True

        Orientation = csApp.Settings.ImageArrayOrientation
        HorizontalAlignment = csApp.Settings.ImageArrayHorizontalAlignment
        VerticalAlignment = csApp.Settings.ImageArrayVerticalAlignment

        ' Spacing and maximum size are stored in feet and shown in the user's display units.
        txtImageArraySpacing.Text = convFeetToUnits(csApp.Settings.ImageArraySpacing)

        txtImageArrayMaxSize.Text = convFeetToUnits(csApp.Settings.ImageArrayMaxSize)
        ' The side is stored as the combo box index and is later compared with
        ' ImageArrayMaxSizeSideType.Width.
        cmbImageArrayMaxSizeSide.SelectedIndex = csApp.Settings.ImageArrayMaxSizeSide

        ' The embed flag maps False to index 0 and True to index 1. ApplySettingsToSelection reads
        ' the same index.
        If Not csApp.Settings.ImageArrayEmbed Then
            cmbImageArrayEmbed.SelectedIndex = 0
        Else
            cmbImageArrayEmbed.SelectedIndex = 1
        End If

        cancelEvents = True
    End Sub

    Private Sub Window_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs)
        SaveFormSettings(Me)
    End Sub

    ''' <summary>
    ''' Returns False if either length box fails validation. The orientation, the alignments and the
    ''' max-size side are written whatever the outcome, so a failed Apply still stores them.
    ''' </summary>
    Private Function saveSettings() As Boolean

        saveSettings = True

        csApp.Settings.ImageArrayOrientation = Orientation
        csApp.Settings.ImageArrayHorizontalAlignment = HorizontalAlignment
        csApp.Settings.ImageArrayVerticalAlignment = VerticalAlignment

        If validateNumTextBox(txtImageArraySpacing, False, True) Then
            csApp.Settings.ImageArraySpacing = convUnitsToFeet(txtImageArraySpacing.Text)
        Else
            saveSettings = False
        End If

        If validateNumTextBox(txtImageArrayMaxSize, False, False) Then
            csApp.Settings.ImageArrayMaxSize = convUnitsToFeet(txtImageArrayMaxSize.Text)
        Else
            saveSettings = False
        End If

        csApp.Settings.ImageArrayMaxSizeSide = cmbImageArrayMaxSizeSide.SelectedIndex

    End Function

    ''' <summary>
    ''' Invalid text leaves the selection untouched, but the toggle choices are already saved by
    ''' then.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        If saveSettings() Then
            ApplySettingsToSelection()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Me.Close()
    End Sub

    Public Sub ApplySettingsToSelection()

        ' A Microsoft.VisualBasic.Collection is 1-based and keeps selection order, which becomes
        ' the order of the images in the row or column. Only entities whose EntityType is
        ' "CsImage" are collected.
        Dim jobEntities As New Microsoft.VisualBasic.Collection

        For Each viewEntity As CsEntity In csApp.ActiveDocument.Selection.Items
            If viewEntity.EntityType = "CsImage" Then
                jobEntities.Add(viewEntity)

                Dim Image As CsImage
                Image = viewEntity

                ' The embed choice is read straight from the combo box rather than from
                ' csApp.Settings.
                If cmbImageArrayEmbed.SelectedIndex = 0 Then
                    Image.ImageEmbedded = False
                Else
                    Image.ImageEmbedded = True
                End If

            End If
        Next

        Dim Img As CsImage
        Dim imageSpacing As Double

        ' Converted once to the same units as Width and Height, because the layout below mixes the
        ' two.
        imageSpacing = convFeetToUnits(csApp.Settings.ImageArraySpacing)

        ' All resizing happens before any position is computed, since the layout uses each image's
        ' new half-width or half-height.
        For Each Img In jobEntities
            If csApp.Settings.ImageArrayMaxSizeSide = ImageArrayMaxSizeSideType.Width Then
                Img.Width = convFeetToUnits(csApp.Settings.ImageArrayMaxSize)
            Else
                Img.Height = convFeetToUnits(csApp.Settings.ImageArrayMaxSize)
            End If
        Next

        Dim Jb As CsImage
        Dim nxJb As CsImage

        ' A running anchor that starts at the selection handle. In a row only its X advances; in a
        ' column only its Y advances.
        Dim StartImageInsertionPoint As New Point(csApp.ActiveDocument.Selection.HandlePoint.X, csApp.ActiveDocument.Selection.HandlePoint.Y)
        Dim ImageInsertionPoint As Point

        Dim J As Integer
        For J = 1 To jobEntities.Count

            Jb = jobEntities(J)

            ' nxJb looks one image ahead so the gap to the next centre can use the next image's
            ' half size. It is Nothing for the last image, where it is never read.
            If J < jobEntities.Count Then
                nxJb = jobEntities(J + 1)
            Else
                nxJb = Nothing
            End If

            ImageInsertionPoint = New Point

            If Orientation = OrientationEnum.Horizonal Then

                ' HorizontalAlignment places only the first image of a row. Left puts its left
                ' edge on the handle X, and Right puts its right edge there. Later images are
                ' centred on the advanced anchor and still follow toward larger X.
                If J = 1 Then
                    Select Case HorizontalAlignment
                        Case HorizontalAlignmentEnum.Left
                            ImageInsertionPoint.X = StartImageInsertionPoint.X + Jb.Width / 2
                        Case HorizontalAlignmentEnum.Center
                            ImageInsertionPoint.X = StartImageInsertionPoint.X
                        Case HorizontalAlignmentEnum.Right
                            ImageInsertionPoint.X = StartImageInsertionPoint.X - Jb.Width / 2
                    End Select
                Else
                    ImageInsertionPoint.X = StartImageInsertionPoint.X
                End If

                ' Every image in a row is aligned against the same Y. Top sets centre = Y - h/2,
                ' so each top edge sits on the handle and the image extends toward smaller Y.
                Select Case VerticalAlignment
                    Case VerticalAlignmentEnum.Top
                        ImageInsertionPoint.Y = StartImageInsertionPoint.Y - Jb.Height / 2
                    Case VerticalAlignmentEnum.Center
                        ImageInsertionPoint.Y = StartImageInsertionPoint.Y
                    Case VerticalAlignmentEnum.Bottom
                        ImageInsertionPoint.Y = StartImageInsertionPoint.Y + Jb.Height / 2
                End Select
            Else
                ' In a column, horizontal alignment applies to every image against the fixed
                ' handle X.
                Select Case HorizontalAlignment
                    Case HorizontalAlignmentEnum.Left
                        ImageInsertionPoint.X = StartImageInsertionPoint.X + Jb.Width / 2
                    Case HorizontalAlignmentEnum.Center
                        ImageInsertionPoint.X = StartImageInsertionPoint.X
                    Case HorizontalAlignmentEnum.Right
                        ImageInsertionPoint.X = StartImageInsertionPoint.X - Jb.Width / 2
                End Select

                ' Only the first image in a column is aligned vertically; the rest are centred on
                ' the anchor Y advanced below.
                If J = 1 Then
                    Select Case VerticalAlignment
                        Case VerticalAlignmentEnum.Top
                            ImageInsertionPoint.Y = StartImageInsertionPoint.Y - Jb.Height / 2
                        Case VerticalAlignmentEnum.Center
                            ImageInsertionPoint.Y = StartImageInsertionPoint.Y
                        Case VerticalAlignmentEnum.Bottom
                            ImageInsertionPoint.Y = StartImageInsertionPoint.Y + Jb.Height / 2
                    End Select
                Else
                    ImageInsertionPoint.Y = StartImageInsertionPoint.Y
                End If
            End If

            Jb.InsertionPoint = ImageInsertionPoint

            ' Redraws the moved image right away, in its selected state without grips.
            Jb.Update(CsUpdateType.SelectionWithNoGrips)

            ' Row example: handle X = 0, widths 4 and 6, spacing 1, Left. The first centre is at
            ' 2, and the anchor becomes 2 + 2 + 1 + 3 = 8, so the second image spans 5 to 11, one
            ' unit past the first. Column example: handle Y = 10, heights 4 and 2, Top. The first
            ' centre is at 8, and the next is at 8 - 2 - 1 - 1 = 4.
            If J < jobEntities.Count Then
                If Orientation = OrientationEnum.Horizonal Then
                    StartImageInsertionPoint.X = ImageInsertionPoint.X + Jb.Width / 2 + imageSpacing + nxJb.Width / 2
                Else
                    StartImageInsertionPoint.Y = ImageInsertionPoint.Y - Jb.Height / 2 - imageSpacing - nxJb.Height / 2
                End If
            End If
        Next

        ' Redraws the selection as a whole once every image has been placed.
        csApp.ActiveDocument.Selection.Update()

    End Sub

    ''' <summary>
    ''' The toggle handlers only change the choice and the button styles. Nothing is saved or
    ''' applied until Apply is clicked.
    ''' </summary>
    Private Sub btnOrientationHorizontal_Click(sender As Object, e As RoutedEventArgs)
        Orientation = OrientationEnum.Horizonal
    End Sub

    Private Sub btnOrientationVertical_Click(sender As Object, e As RoutedEventArgs)
        Orientation = OrientationEnum.Vertical
    End Sub

    Private Sub btnHorizontalAlignmentLeft_Click(sender As Object, e As RoutedEventArgs)
        HorizontalAlignment = HorizontalAlignmentEnum.Left
    End Sub

    Private Sub btnHorizontalAlignmentCenter_Click(sender As Object, e As RoutedEventArgs)
        HorizontalAlignment = HorizontalAlignmentEnum.Center
    End Sub

    Private Sub btnHorizontalAlignmentRight_Click(sender As Object, e As RoutedEventArgs)
        HorizontalAlignment = HorizontalAlignmentEnum.Right
    End Sub

    Private Sub btnVerticalAlignmentTop_Click(sender As Object, e As RoutedEventArgs)
        VerticalAlignment = VerticalAlignmentEnum.Top
    End Sub

    Private Sub btnVerticalAlignmentCenter_Click(sender As Object, e As RoutedEventArgs)
        VerticalAlignment = VerticalAlignmentEnum.Center
    End Sub

    Private Sub btnVerticalAlignmentBottom_Click(sender As Object, e As RoutedEventArgs)
        VerticalAlignment = VerticalAlignmentEnum.Bottom
    End Sub


End Class
