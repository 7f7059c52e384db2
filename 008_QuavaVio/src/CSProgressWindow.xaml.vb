' Shows a progress window with a message label and a canvas that holds a DrawingVisual inside a
' CsDrawingHost. On load it starts a BackgroundWorker, and closing the window asks that worker to
' cancel.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.ComponentModel
Imports System.Windows.Media.Animation

Public Class CsProgressWindow

	Private dh As New CsDrawingHost
	Private mv As New DrawingVisual
	Private lastUpdate As Long = 0
	''' <summary>
	''' WithEvents is what lets the Handles clauses below attach to this worker.
	''' </summary>
	Private WithEvents bw As New BackgroundWorker

	Public Property Message As String
		Get
			Return lblMessage.Content
		End Get
		Set(value As String)
			lblMessage.Content = value
		End Set
	End Property

	Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs)
		' The visual goes into the host before the host is added to the canvas.
		dh.Children.Add(mv)
		canvasMain.Children.Add(dh)
		bw.WorkerReportsProgress = True
		bw.WorkerSupportsCancellation = True
		bw.RunWorkerAsync()
	End Sub

	Private Sub Window_Closing(sender As Object, e As CancelEventArgs)
		' CancelAsync only sets CancellationPending; it does not stop the worker or delay the
		' close.
		bw.CancelAsync()
	End Sub

	Private Sub bw_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork

	End Sub

	Private Sub bw_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bw.ProgressChanged

	End Sub

	Private Sub bw_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted

	End Sub

End Class
