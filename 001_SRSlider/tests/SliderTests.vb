Imports System.Reflection
Imports SRSlider

Public Class SliderTests

    ' Raises a control's event the way Windows Forms does, through its protected On... method.
    Private Shared Sub Raise(target As Control, name As String, args As EventArgs)
        ' GetMethod searches the control's runtime type, which also finds protected methods
        ' inherited from Control; args is passed as the single parameter of the On... method.
        target.GetType().GetMethod("On" & name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {args})
    End Sub

    Private Shared Function Part(Of T As Control)(s As Slider) As T
        ' Looks first among the children of the slider's panels, then among its direct children,
        ' and returns the first control of type T; First throws when none exists.
        Return s.Controls.OfType(Of Panel)().SelectMany(Function(p) p.Controls.OfType(Of T)()).Concat(s.Controls.OfType(Of T)()).First()
    End Function

    Private Shared Function NewSlider(events As List(Of Integer)) As Slider
        ' The handler is added after the initializer has already set Value to 50, so events holds
        ' only the changes the test itself makes.
        Dim s As New Slider With {.Maximum = 100, .Minimum = 0, .Value = 50}
        AddHandler s.ValueChanged, Sub(sender, e) events.Add(e.sliderValue)
        Return s
    End Function

    <Theory>
    <InlineData("70", 70)>
    <InlineData("150", 100)>
    <InlineData("-5", 0)>
    Public Sub TypingSetsClampedValueAndRaisesValueChanged(typed As String, expected As Integer)
        Dim events As New List(Of Integer)
        Dim s = NewSlider(events)
        Dim box = Part(Of NumericUpDown)(s)
        box.Text = typed
        ' Validating is raised directly once the text is set; the expected values show 150 clamped
        ' to Maximum 100 and -5 to Minimum 0.
        Raise(box, "Validating", New ComponentModel.CancelEventArgs())
        Assert.Equal(expected, s.Value)
        ' Last throws on an empty list, so this assertion also fails when no ValueChanged was
        ' raised.
        Assert.Equal(expected, events.Last())
    End Sub

    ' fraction is the drag distance as a share of the 0..100 track.
    <Theory>
    <InlineData(0.25, 75)>
    <InlineData(5.0, 100)>
    <InlineData(-5.0, 0)>
    Public Sub DraggingSetsClampedValueAndRaisesValueChanged(fraction As Double, expected As Integer)
        Dim events As New List(Of Integer)
        Dim s = NewSlider(events)
        Dim handle = Part(Of PictureBox)(s)
        Raise(handle, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
        ' The pop-up bar is open now; its track is its width less the 10 pixel margins.
        Dim track = CType(GetType(Slider).GetField("frmSlider", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(s), Form).Width - 20
        ' The pointer moves CInt(fraction × track) pixels right of the press point at x 10, and
        ' the track spans 0..100. Starting from 50, a fraction of 0.25 adds 25, giving 75.
        ' Fractions of 5.0 and -5.0 overshoot and clamp to 100 and 0.
        Raise(handle, "MouseMove", New MouseEventArgs(MouseButtons.Left, 0, 10 + CInt(fraction * track), 10, 0))
        Raise(handle, "MouseUp", New MouseEventArgs(MouseButtons.Left, 1, 10 + CInt(fraction * track), 10, 0))
        Assert.Equal(expected, s.Value)
        Assert.Equal(expected, events.Last())
    End Sub

    <Fact>
    Public Sub MinimumAboveMaximumRaisesMaximumAndValue()
        Dim s As New Slider
        s.Minimum = 20
        Assert.Equal(20, s.Maximum)
        Assert.Equal(20, s.Value)
    End Sub

End Class
