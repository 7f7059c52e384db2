''' <summary>
''' Pairs numValue and tbValue so a change in either one is copied to the other and reported once
''' through ValueChanged. The cancelEvents flag starts True and is cleared on Load, so nothing is
''' raised during setup. The Value setter turns the flag on again while it writes both controls, so
''' their change handlers do not re-enter.
''' </summary>
<System.ComponentModel.DefaultEvent("ValueChanged")> _
Public Class CsSliderNumBox

    Public Event ValueChanged(ByVal sender As Object, ByVal e As EventArgs)

    Private cancelEvents As Boolean = True

    Public Property Value() As Integer
        Get
            Return numValue.Value
        End Get
        Set(ByVal value As Integer)
            ' Restoring the prior flag rather than clearing it keeps events suppressed before
            ' Load. Any exception is dropped, and if numValue throws, tbValue keeps its old value.
            Dim wasCancelled As Boolean = cancelEvents
            cancelEvents = True
            Try
                numValue.Value = value
                tbValue.Value = value
            Catch ex As Exception

            End Try
            cancelEvents = wasCancelled
        End Set
    End Property

    Public Property NumberboxWidth As Integer
        Get
            Return numValue.Width
        End Get
        Set(ByVal value As Integer)
            numValue.Width = value
        End Set
    End Property

    Public Property MaxValue As Integer
        Get
            Return tbValue.Maximum
        End Get
        Set(ByVal value As Integer)
            ' Both controls take the new Maximum; numValue keeps its own Minimum.
            tbValue.Maximum = value
            numValue.Maximum = value
        End Set
    End Property

    Public Property MinValue As Integer
        Get
            Return tbValue.Minimum
        End Get
        Set(ByVal value As Integer)
            tbValue.Minimum = value
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub numValue_ValueChanged(sender As Object, e As EventArgs) Handles numValue.ValueChanged
        If Not cancelEvents Then
            ' Writing Value copies the new number into both controls with events suppressed, so
            ' the outer ValueChanged fires once per user change.
            Value = sender.Value
            RaiseEvent ValueChanged(Me, New EventArgs)
        End If
    End Sub

    Private Sub tbValue_ValueChanged(sender As Object, e As EventArgs) Handles tbValue.ValueChanged
        If Not cancelEvents Then
            Value = sender.Value
            RaiseEvent ValueChanged(Me, New EventArgs)
        End If
    End Sub

    Private Sub CsSliderNumBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cancelEvents = False
    End Sub

End Class
