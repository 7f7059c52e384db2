/*
 * Picks the highest-versioned IXRORIOPatch_*.zip in the application's patch folder and, if it is
 * newer than the file version of QuavaVio.exe, extracts it over the application folder and
 * relaunches QuavaVio.exe. On success the window stays hidden. Every failure appends a message to
 * txtInfo through addInfo and makes the window visible so the log can be read. patchError then
 * decides whether to relaunch or to show an error dialog.
 */
using System;
using System.Diagnostics;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Shapes;
using System.Windows.Threading;
using System.IO;
using System.IO.Compression;
using Path = System.IO.Path;

namespace QuavaVio_Update
{
	/// <summary>
	/// Interaction logic for MainWindow.xaml
	/// </summary>
	public partial class MainWindow : Window
	{
		/// <summary>
		/// Set when the archive can't be opened or any entry fails to extract, and read once
		/// extraction ends.
		/// </summary>
		private bool patchError = false;
		string appPath = AppDomain.CurrentDomain.BaseDirectory;
		public MainWindow()
		{
			InitializeComponent();
			Xceed.Zip.Licenser.LicenseKey = "<XCEED_ZIP_LICENSE_KEY>";
			Xceed.Ftp.Licenser.LicenseKey = "<XCEED_FTP_LICENSE_KEY>";

			// Upgrade copies user settings from an earlier installed version; clearing and saving
			// the flag limits this to the first run of a new version.
			if (QuavaVio_Update.Properties.Settings.Default.NeedsUpgrade)
			{
				QuavaVio_Update.Properties.Settings.Default.Upgrade();
				QuavaVio_Update.Properties.Settings.Default.NeedsUpgrade = false;
				QuavaVio_Update.Properties.Settings.Default.Save();
			}

			// Hidden before the check so a successful update never shows the window.
			this.Visibility = Visibility.Hidden;
			initPatch();
		}

		private void Window_Loaded(object sender, RoutedEventArgs e)
		{

		}

		private void initPatch()
		{
			// Get Application Path
			string appPath = AppDomain.CurrentDomain.BaseDirectory;

			// Get IXRORIO Version
			Version currentIXRORIOVersion;
			Version latestPatchVersion = null;
			string latestPatchFileName = "";


			try
			{
				// A missing exe, or one whose file version doesn't parse, stops the check before
				// the patch folder is read.
				FileVersionInfo versionInfo = FileVersionInfo.GetVersionInfo(appPath + "QuavaVio.exe");
				currentIXRORIOVersion = new Version(versionInfo.FileVersion);
			}
			catch (Exception ex)
			{
				addInfo("Error getting IXRORIO application version:  " + ex.Message);
				this.Visibility = Visibility.Visible;
				return;
			}

			// Check for patch files in folder
			if (Directory.Exists(appPath + "patch"))
			{
				//get all of the files with a specific suffix into an array of strings
				string[] patchFiles = Directory.GetFiles(appPath + "patch", "IXRORIOPatch_*.zip");
				foreach (string filePath in patchFiles)
				{
					string fileNameWithoutExtension = Path.GetFileNameWithoutExtension(filePath);
					try
					{
						string[] versionData = fileNameWithoutExtension.Split('_');
						// File name must be IXRORIOPatch_A_B_C_D; a missing part throws and the file
						// is skipped, so IXRORIOPatch_2_1_0_7.zip yields version 2.1.0.7.
						string patchVersion = versionData[1] + "." + versionData[2] + "." + versionData[3] + "." + versionData[4];
						Version thisPatchVersion = new Version(patchVersion);
						if (latestPatchVersion == null)
						{
							latestPatchVersion = thisPatchVersion;
							latestPatchFileName = filePath;
						}
						else
						{
							if (thisPatchVersion.CompareTo(latestPatchVersion) > 0)
							{
								latestPatchVersion = thisPatchVersion;
								latestPatchFileName = filePath;
							}
						}
					}
					catch
					{
						// anything goes wrong, assume there is an invalid file name so just skip it.
					}
				}
				if (latestPatchVersion != null)
				{
					// A patch equal to the installed version is not reinstalled.
					if (latestPatchVersion.CompareTo(currentIXRORIOVersion) > 0)
					{
						installPatchFile(latestPatchFileName);
					}
					else
					{
						addInfo("Error Updating IXRORIO: No patch files found that are newer than the current IXRORIO version.");
						this.Visibility = Visibility.Visible;
					}
				}
				else
				{

					addInfo("Error Updating IXRORIO: No patch files found.");
					this.Visibility = Visibility.Visible;
				}
			}
			else
			{
				addInfo("Error Updating IXRORIO: Patch folder does not exist.");
				this.Visibility = Visibility.Visible;
			}
		}

		private void installPatchFile(string patchFileName)
		{
			patchError = false;
			try
			{
				// Opening failures reach the outer catch, while each entry has its own catch so
				// the remaining entries still extract.
				using (ZipArchive archive = ZipFile.OpenRead(patchFileName))
				{
					foreach (ZipArchiveEntry entry in archive.Entries)
					{
						try
						{
							addInfo("Extracting file:  " + entry.FullName);
							string destinationPath = Path.GetFullPath(Path.Combine(appPath, entry.FullName));
							// The resolved path must start with the application folder's full
							// path, so an entry such as ..\x.dll is logged as an extraction error.
							if (!destinationPath.StartsWith(Path.GetFullPath(appPath), StringComparison.OrdinalIgnoreCase))
							{
								throw new IOException("Entry is outside of the application folder.");
							}
							// An entry with an empty Name is a folder entry, so only the folder is
							// created.
							if (string.IsNullOrEmpty(entry.Name))
							{
								Directory.CreateDirectory(destinationPath);
								continue;
							}
							Directory.CreateDirectory(Path.GetDirectoryName(destinationPath));
							// Existing files are overwritten; a file held open by a running
							// QuavaVio fails here, hence the hint logged below.
							entry.ExtractToFile(destinationPath, true);
						}
						catch (Exception ex)
						{
							patchError = true;
							addInfo("Error extracting file:  " + ex.Message);
							addInfo("QuavaVio may still be running");
							this.Visibility = Visibility.Visible;
						}
					}
				}
			}
			catch (Exception ex)
			{
				patchError = true;
				addInfo("Error opening patch file:  " + ex.Message);
				this.Visibility = Visibility.Visible;
			}

			if (!patchError)
			{
				addInfo("Update installed.");
				// Shutdown only requests exit, so the next line still starts the updated
				// application.
				Application.Current.Shutdown();
				Process.Start(appPath + "QuavaVio.exe");
			}
			else
			{
				MessageBox.Show("There were one or more errors installing the QuavaVio patch.  If the error persists, contact the Northwind Software support staff.  Please include the log details, shown in the main window, along with your helpdesk ticket.",
					"Patch Installation Error", MessageBoxButton.OK, MessageBoxImage.Stop);
			}
		}

		private void addInfo(string info)
		{
			try
			{
				// Appends on txtInfo's dispatcher at Background priority, and any exception is
				// swallowed so logging can't stop the update.
				txtInfo.Dispatcher.Invoke((Action)(() => txtInfo.Text += "\r\n" + info), System.Windows.Threading.DispatcherPriority.Background);
			}
			catch (Exception)
			{
				// Do Nothing
			}
		}

		private void Window_KeyUp(object sender, KeyEventArgs e)
		{
			if (e.Key == Key.Escape)
			{
				Application.Current.Shutdown();
			}
		}

		private void btnClose_Click(object sender, RoutedEventArgs e)
		{
			Application.Current.Shutdown();
			Process.Start(appPath + "QuavaVio.exe");
		}

		private void btnRetry_Click(object sender, RoutedEventArgs e)
		{
			// Reruns the whole search, so patch files added since the first attempt are also
			// considered.
			initPatch();
		}
	}
}
