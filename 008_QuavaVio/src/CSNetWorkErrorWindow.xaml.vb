' Shows a network-error window whose internet panel appears, with a yellow header style, only when
' IsUpdateConnectionError was set before the window loaded. Clicking a logo image picks a help
' page from the image's name, writes it into txtUrl and tries to open it in the default browser.
' The text box shows itself whenever it holds text.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Animation

Public Class CsNetworkErrorWindow

	''' <summary>
	''' Read only in the Loaded handler, so it must be set before the window is shown.
	''' </summary>
	Public IsUpdateConnectionError As Boolean 'when true -> connection error while updating catalog

	Private Sub CsNetworkErrorWindow_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
		' The box starts hidden and is shown again by txtUrl_TextChanged once a URL is written
		' into it.
		txtUrl.Visibility = Visibility.Hidden
		If IsUpdateConnectionError Then
			panelInternet.Visibility = Visibility.Visible
			lblFirewallHeader.Style = Application.Current.FindResource("BorderPanelHeaderYellow")
		Else
			panelInternet.Visibility = Visibility.Hidden
		End If
	End Sub

	Private Sub Image_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
		Dim url = ""
		' sender is Object, so Name is resolved by late binding; a name matching no case leaves
		' url empty and the box stays hidden.
		Select Case sender.Name
			Case "imgNorton"
				url = "https://support.norton.com/sp/en/us/home/current/solutions/v6958602"
			Case "imgMcafee"
				url = "https://www.mcafee.com/support/?locale=en-US&articleId=TS100813&fromSearch=true&page=shell&shell=article-view"
			Case "imgBitdefender"
				url = "https://www.bitdefender.com/consumer/support/answer/13425/"
			Case "imgTotalav"
				url = "https://help.totalav.com/"
			Case "imgNordvpn"
				url = "https://www.nordvpn.com"
			Case "imgIntego"
				url = "https://support.intego.com/hc/en-us/articles/207115898-NetBarrier-X8-User-Manual#firewallexceptions"
		End Select
		' Setting the text raises TextChanged, which makes the box visible, so the user can copy
		' the address if the browser fails to open.
		txtUrl.Text = url
		Try
			Process.Start(url)
		Catch ex As Exception
			MsgBox("Error opening browser: " + ex.Message)
		End Try
	End Sub
	Private Sub btnClose_Click(sender As Object, e As RoutedEventArgs)
		Me.Close()
	End Sub

	Private Sub txtUrl_TextChanged(sender As Object, e As TextChangedEventArgs)
		If txtUrl.Text = "" Then
			txtUrl.Visibility = Visibility.Hidden
		Else
			txtUrl.Visibility = Visibility.Visible
		End If
	End Sub
End Class
