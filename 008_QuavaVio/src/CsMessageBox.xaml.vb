Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Input

''' <summary>
''' Modal WPF message dialog. The static Show overloads build an instance, set Buttons, Type and
''' Title through their setters (which push each value onto the named controls), block in
''' ShowDialog, and return True only for the affirmative choice.
''' </summary>
Public Class CsMessageBox
    ''' <summary>
    ''' The backing fields are public, so assigning them directly skips the setters and leaves the
    ''' buttons, header colour and title label unchanged; set the properties instead.
    ''' </summary>
    Public _Buttons As CsMessageBoxButtonsEnum = CsMessageBoxButtonsEnum.OK
    Public _Type As CsMessageBoxTypeEnum = CsMessageBoxTypeEnum.Normal
    Public _Title As String = ""
    Public Enum CsMessageBoxButtonsEnum
        OK
        OKCancel
        YesNoCancel
    End Enum
    Public Enum CsMessageBoxTypeEnum
        Normal
        Warning
        Err
    End Enum
    Public Property Buttons As CsMessageBoxButtonsEnum
        Get
            Return _Buttons
        End Get
        Set(value As CsMessageBoxButtonsEnum)
            Me._Buttons = value
            ' OK hides both secondary buttons, OKCancel shows only btnResultFalse, and YesNoCancel
            ' shows both and relabels the True button "Yes"; No and Cancel both end in False, so
            ' callers cannot tell them apart.
            Select Case Me._Buttons
                Case CsMessageBoxButtonsEnum.OK
                    btnResultNo.Visibility = Visibility.Collapsed
                    btnResultFalse.Visibility = Visibility.Collapsed
                    btnResultTrue.Content = "OK"
                Case CsMessageBoxButtonsEnum.OKCancel
                    btnResultNo.Visibility = Visibility.Collapsed
                    btnResultFalse.Visibility = Visibility.Visible
                    btnResultTrue.Content = "OK"
                Case CsMessageBoxButtonsEnum.YesNoCancel
                    btnResultNo.Visibility = Visibility.Visible
                    btnResultFalse.Visibility = Visibility.Visible
                    btnResultTrue.Content = "Yes"
            End Select
        End Set
    End Property
    Public Property Type As CsMessageBoxTypeEnum
        Get
            Return _Type
        End Get
        Set(value As CsMessageBoxTypeEnum)
            Me._Type = value
            ' Only the header colour depends on Type; the body and buttons look the same for all
            ' three values.
            Select Case Me._Type
                Case CsMessageBoxTypeEnum.Normal
                    borderHeader.Background = Media.Brushes.SteelBlue
                Case CsMessageBoxTypeEnum.Warning
                    borderHeader.Background = Media.Brushes.Orange
                Case CsMessageBoxTypeEnum.Err
                    borderHeader.Background = Media.Brushes.Red
            End Select
        End Set
    End Property
    Public Property Title As String
        Get
            Return _Title
        End Get
        Set(value As String)
            Me._Title = value
            lblTitle.Content = value
        End Set
    End Property
    ''' <summary>
    ''' Both Sub overloads forward to the three-argument function with the Normal type and drop its
    ''' Boolean result; this one passes an empty title, so the title label is blank.
    ''' </summary>
    Public Shared Sub Show(message As String)
        CsMessageBox.Show(message, "", CsMessageBoxTypeEnum.Normal)
    End Sub
    Public Shared Sub Show(message As String, title As String)
        CsMessageBox.Show(message, title, CsMessageBoxTypeEnum.Normal)
    End Sub
    ''' <summary>
    ''' This overload always shows a single OK button, whatever the caller wants.
    ''' </summary>
    Public Shared Function Show(message As String, title As String, type As CsMessageBoxTypeEnum) As Boolean
        Dim box As New CsMessageBox
        box.Buttons = CsMessageBoxButtonsEnum.OK
        box.Type = type
        box.Title = title
        box.txtMessage.Text = message
        Dim DialogResult As Boolean
        Try
            ' Any exception raised while showing the dialog or reading its nullable result is
            ' treated as True, so the caller then sees the affirmative answer.
            DialogResult = box.ShowDialog().Value
        Catch ex As Exception
            DialogResult = True
        End Try
        Return DialogResult
    End Function
    Public Shared Function Show(message As String, title As String, type As CsMessageBoxTypeEnum, buttons As CsMessageBoxButtonsEnum) As Boolean
        Dim box As New CsMessageBox
        box.Buttons = buttons
        box.Type = type
        box.Title = title
        box.txtMessage.Text = message
        Dim DialogResult As Boolean
        Try
            DialogResult = box.ShowDialog().Value
        Catch ex As Exception
            DialogResult = True
        End Try
        Return DialogResult
    End Function
    ''' <summary>
    ''' The True button and the Enter key are the only paths that return True; every other way of
    ''' closing returns False.
    ''' </summary>
    Private Sub btnResultTrue_Click(sender As Object, e As RoutedEventArgs)
        Me.DialogResult = True
        Me.Close()
    End Sub
    Private Sub btnResultNo_Click(sender As Object, e As RoutedEventArgs)
        Me.DialogResult = False
        Me.Close()
    End Sub

    Private Sub btnResultFalse_Click(sender As Object, e As RoutedEventArgs)
        Me.DialogResult = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closing through the title-bar label counts as a negative answer, the same as Cancel.
    ''' </summary>
    Private Sub lblClose_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs)
        Me.DialogResult = False
        Me.Close()
    End Sub

    Private Sub lblTitle_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs)
        ' Called from the left-button-down handler on the title label, so the user drags the
        ' window by its title.
        Me.DragMove()
    End Sub

    Private Sub Window_KeyUp(sender As Object, e As KeyEventArgs)
        ' Enter returns True whichever buttons are visible, so in an OK-only box Enter and the OK
        ' button behave alike.
        If e.Key = Key.Enter Then
            Me.DialogResult = True
            Me.Close()
        ElseIf e.Key = Key.Escape Then
            Me.DialogResult = False
            Me.Close()
        End If
    End Sub
End Class
