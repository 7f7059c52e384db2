Imports QuavaVio

''' <summary>
''' The slider with number box (CsSliderNumBox) of the fill and image dialogs.
''' </summary>
Public Class SliderNumBoxTests

    <Fact>
    Public Sub SliderNumBox_TakesValuesUpToItsMaximum()
        Using slider As New CsSliderNumBox
            slider.MaxValue = 200
            slider.Value = 150
            Assert.Equal(150, slider.Value)
            Assert.Equal(150, slider.tbValue.Value)
        End Using
    End Sub

    ''' <summary>Before Load, a maximum below the value clamps it without raising ValueChanged.</summary>
    <Fact>
    Public Sub SliderNumBox_RaisesNoValueChangedBeforeLoad()
        Using slider As New CsSliderNumBox
            Dim raised As Integer
            AddHandler slider.ValueChanged, Sub(s, e) raised += 1
            slider.Value = 50
            slider.MaxValue = 40
            Assert.Equal(0, raised)
        End Using
    End Sub

End Class
