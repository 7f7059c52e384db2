' User control that edits an integer through a numeric box or by dragging on a small picture,
' which opens a FormSlider popup during the drag. A press on the picture creates and places the
' popup, each move feeds the mouse position to it and copies its value back through Value, and
' release closes it. Value carries every change: it clamps to the range, mirrors into numValue and
' raises ValueChanged.
Imports System.Windows.Forms

Public Class Slider

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private frmSlider As FormSlider

    ' The Smallest value
    Private pMinimum As Integer
    Public Property Minimum() As Integer
        Get
            Return pMinimum
        End Get
        Set(ByVal Value As Integer)
            pMinimum = Value
            ' numValue raises its maximum to a larger minimum; keep pMaximum in step.
            If pMaximum < Value Then pMaximum = Value
            numValue.Minimum = Value
        End Set
    End Property

    ' The Largest value
    Private pMaximum As Integer
    Public Property Maximum() As Integer
        Get
            Return pMaximum
        End Get
        Set(ByVal Value As Integer)
            pMaximum = Value
            numValue.Maximum = Value
        End Set
    End Property

    ' The Current Value
    Private pValue As Integer
    ''' <summary>
    ''' Clamping comes first because NumericUpDown rejects a Value outside its range. Assigning
    ''' numValue.Value enters this setter again through numValue_ValueChanged; that nested pass
    ''' finds the box already equal, so the chain stops there.
    ''' </summary>
    Public Property Value() As Integer
        Get
            Return pValue
        End Get
        Set(ByVal Value As Integer)
            Dim sValue As Integer
            Dim e As New cValueEventArgs
            sValue = Value
            If sValue < Minimum Then sValue = Minimum
            If sValue > Maximum Then sValue = Maximum
            pValue = sValue
            numValue.Value = sValue
            e.sliderValue = sValue
            ' Raised on every assignment, even when the value is unchanged.
            RaiseEvent ValueChanged(Me, e)
        End Set
    End Property

    Public Delegate Sub valueChangedHandler(ByVal sender As Object, ByVal e As cValueEventArgs)

    Public Event ValueChanged As valueChangedHandler

    ' The Label Text
    Private pText As String
    Public Property LabelText() As String
        Get
            Return pText
        End Get
        Set(ByVal Value As String)
            pText = Value
            lblMain.Text = Value
        End Set
    End Property

    Private Sub picSlider_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picSlider.Paint
        e.Graphics.DrawRectangle(Pens.Black, 9, 5, 3, 10)
        e.Graphics.DrawLine(Pens.Black, 5, 10, 15, 10)
        e.Graphics.FillRectangle(Brushes.Blue, 9, 5, 3, 10)
    End Sub

    Private Sub picSlider_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picSlider.MouseDown
        frmSlider = New FormSlider
        frmSlider.mdPoint = New Point(e.X, e.Y)
        ' Screen point on the picture's bottom edge under the press, so the popup opens just below
        ' it; mdPoint stays in the picture's own coordinates to match later MouseMove positions.
        frmSlider.msPoint = sender.PointToScreen(New Point(e.X, sender.Height))
        frmSlider.minimum = Me.Minimum
        frmSlider.maximum = Me.Maximum
        frmSlider.value = Me.Value
        frmSlider.btnBottom = Me.Top + Me.Height
        frmSlider.setPosition()
    End Sub

    ''' <summary>
    ''' Moves arrive with or without a press, so the check limits updates to an open drag. WinForms
    ''' captures the mouse on press, so positions keep arriving while the pointer is outside the
    ''' picture.
    ''' </summary>
    Private Sub picSlider_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picSlider.MouseMove
        If Not frmSlider Is Nothing Then
            frmSlider.setSliderValueFromPoint(New Point(e.X, e.Y))
            Me.Value = frmSlider.value
        End If
    End Sub

    Private Sub picSlider_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picSlider.MouseUp
        If Not frmSlider Is Nothing Then
            ' Clearing the reference ends the drag so later moves are ignored; the next press
            ' builds a new popup.
            frmSlider.Close()
            frmSlider = Nothing
        End If
    End Sub

    Private Sub numValue_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numValue.ValueChanged
        Me.Value = Convert.ToInt32(numValue.Value)
    End Sub

    ''' <summary>
    ''' Applies the box's value again when focus leaves, so typed edits pass through Value.
    ''' </summary>
    Private Sub numValue_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles numValue.Validating
        Me.Value = Convert.ToInt32(numValue.Value)
    End Sub

End Class

Public Class cValueEventArgs
    Inherits EventArgs
    Public sliderValue As Integer
End Class
