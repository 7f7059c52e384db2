/*
 * Starts the updater by constructing the main window, whose constructor hides it and runs the
 * patch check at once.
 */
using System.Windows;

namespace QuavaVio_Update
{
	/// <summary>
	/// Interaction logic for App.xaml
	/// </summary>
	public partial class App : Application
	{
		private void Application_Startup(object sender, StartupEventArgs e)
		{
			MainWindow wndw = new MainWindow();
		}

		private void Application_DispatcherUnhandledException(object sender, System.Windows.Threading.DispatcherUnhandledExceptionEventArgs e)
		{
		}
	}
}
