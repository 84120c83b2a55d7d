Imports System.ComponentModel
Imports System.Net.Http
Imports System.Net.NetworkInformation
Imports System.Threading

Namespace My

	Partial Friend Class MyApplication

#Region "Declarations"

		''' <summary>
		''' The file path passed by the command line of the next instance
		''' </summary>
		Private m_Path As String

#End Region

#Region "Methods"

#If NET6_0_OR_GREATER Then
		''' <summary>
		''' Defines the application default mode like high dots per inch ...
		''' </summary>
		Private Sub MyApplication_ApplyApplicationDefaults(sender As Object, e As ApplicationServices.ApplyApplicationDefaultsEventArgs) Handles Me.ApplyApplicationDefaults

			e.HighDpiMode = HighDpiMode.DpiUnaware ' must be set here, setting with the Visual Studio Designer is not working correctly!

		End Sub
#End If

		''' <summary>
		''' This occurs before the application starts
		''' </summary>
		''' <param name="sender">Object</param>
		''' <param name="e">StartupEventArgs</param>
		Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup

			'Check if the app is being debugged (The NavTools Configuration file with the harmonic constituents should not be encrypted, that's why I prevent starting the app as debugging!)
			Dim FormerlyBeingDebugged As Boolean
			NativeMethods.CheckRemoteDebuggerPresent(Process.GetCurrentProcess.Handle, FormerlyBeingDebugged)
			If FormerlyBeingDebugged Then
				e.Cancel = True
				Exit Sub
			End If

#If Not DEBUG Then

			Dim newM As New System.Threading.Mutex(True, "NavTools")

#End If

			'Set the thread's culture at startup, so that message boxes and other things will have the correct language.
			'Assign the thread culture according to the current language setting. The current language can only be modified in the options dialog.
			If String.IsNullOrEmpty(GlobalVariables.Settings.DefaultLanguageName) Then
				CultureManager.AssignThreadCulture(Nothing)
				GlobalVariables.Settings.DefaultLanguageName = Thread.CurrentThread.CurrentUICulture.Name 'set DefaultLanguageName to auto
				GlobalVariables.Settings.Save()
			Else
				CultureManager.AssignThreadCulture(New Globalization.CultureInfo(GlobalVariables.Settings.DefaultLanguageName))
			End If

			'Mainform so the splash screen will not be the mainform
			My.Application.MainForm = AppMainForm

			'Set harmonic constituents file path
			Dim HarConsPath As String = IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "HarCons")

			If IO.File.Exists(HarConsPath) Then

				'Load the Harmonic Constituent File for the Tide Tables
				Dim TTThread As New Thread(Sub() GlobalVariables.DictOfTideStations.DecryptFromFile(HarConsPath, My.Application.Info.AssemblyName)) With {
					.Name = "TideDataThread",
					.IsBackground = True
				}
				TTThread.Start()

			End If

			Dim Thr As New Thread(AddressOf NavTools.SplashScreen.ShowSplashScreen) With {
				.Name = "SplashScreenThread",
				.IsBackground = True
			}

			Thr.Start()

			Thread.Sleep(4000)
			NavTools.SplashScreen.CloseSplashScreen()
			Thr.Join()

			'Check if screen resolution is high enough to display the application
			If Screen.FromControl(AppMainForm).WorkingArea.Width < MainForm.MinimumSize.Width OrElse Screen.FromControl(AppMainForm).WorkingArea.Height < MainForm.MinimumSize.Height Then
				MessageBox.Show("Sorry! " & My.Resources.Resources.ScreenWarning, My.Application.Info.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
				e.Cancel = True
			End If

			' AutoUpdate
			'-------------

			If GlobalVariables.Settings.AutoUpdate Then

				'Check only once
				Dim UpdateUri As New Uri("https://updates.example/onewebmedia/NavTools_Setup.exe")
				Dim worker As New BackgroundWorker

				AddHandler worker.DoWork, Sub() DownloadUpdateAsync(UpdateUri)

				worker.RunWorkerAsync()

			End If

		End Sub

		''' <summary>
		''' http://stackoverflow.com/a/3601855
		''' This occurs if an unhandled exception rises
		''' </summary>
		Private Sub MyApplication_UnhandledException(sender As Object, e As ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException

			If e.Exception.Source = "Microsoft.Web.WebView2.WinForms" Then
				e.ExitApplication = False
			Else
				MessageBox.Show("Sorry! " & My.Resources.Resources.SeriousError & vbCrLf & "(" & e.Exception.Message & ")" & vbCrLf & vbCrLf & My.Resources.Resources.AppStop, "NavTools", MessageBoxButtons.OK, MessageBoxIcon.Error)
				System.Windows.Forms.Application.Exit()
			End If

		End Sub

		''' <summary>
		''' Open a waypoint file with a right click in Windows Explorer
		''' </summary>
		Private Sub MyApplication_StartupNextInstance(sender As Object, e As ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance

			If e.CommandLine.Count > 0 Then

				'Read the file path from the command line
				m_Path = e.CommandLine.First.Trim

				If (m_Path.EndsWith(".ntwpt") OrElse m_Path.EndsWith(".gpx") OrElse m_Path.EndsWith(".xml") OrElse m_Path.EndsWith(".kml") OrElse m_Path.EndsWith(".kmz")) AndAlso IO.File.Exists(m_Path) Then

					'Show the file
					If AppMainForm.WindowState = FormWindowState.Minimized Then
						AppMainForm.WindowState = AppMainForm.WindowStateBeforeMinimized
					End If
					AppMainForm.BringToFront()
					AppMainForm.AddNewChild(New WaypointListForm(m_Path))

				End If

			Else

				'Show an info about the already running instance
				Dim EM As New InfoForm(AppMainForm, Nothing, "NavTools", "Sorry! " & My.Resources.Resources.InfoNextInstance, True, InfoForm.IconType.InfoIcon)
				EM.Show()

			End If

		End Sub

		''' <summary>
		''' Download setup and auto-update NavTools
		''' </summary>
		''' <param name="Identifier">Uni resource identifier</param>
		Private Shared Async Sub DownloadUpdateAsync(Identifier As Uri)

			Dim UpdateFilePath As String = String.Empty 'invalid path

			If Not NetworkInterface.GetIsNetworkAvailable Then

				'No network connection
				GoTo ExitFunction

			End If

			Try

				'Download update
				Dim Response As HttpResponseMessage = GlobalVariables.HttpClient.GetAsync(Identifier, HttpCompletionOption.ResponseHeadersRead).Result 'Synchronous call

				If Response.IsSuccessStatusCode Then

					Dim Dc As HttpContent = Response.Content

					'Get the upload date
					Dim LastModified As Date = Dc.Headers.LastModified.Value.UtcDateTime

					Dim InstallationDate As Date = (New System.IO.FileInfo(Reflection.Assembly.GetExecutingAssembly.Location)).LastWriteTime.ToUniversalTime

					If LastModified.Subtract(InstallationDate).TotalHours > 1 Then

						'Newer NavTools setup available
						GlobalVariables.UpdateDate = LastModified

						Dim UpdateStream As IO.Stream = Await Dc.ReadAsStreamAsync

						Dim TempFilePath As String = FileIO.SpecialDirectories.Temp & "\" & Identifier.OriginalString.Substring(Identifier.OriginalString.LastIndexOf("/"c) + 1)

						Using fs As IO.FileStream = New IO.FileStream(TempFilePath, IO.FileMode.Create, IO.FileAccess.Write)
							Await UpdateStream.CopyToAsync(fs)
						End Using

						UpdateFilePath = TempFilePath

					End If

				End If

			Catch ex As Exception
				'Do nothing
			End Try

ExitFunction:

			GlobalVariables.UpdatePath = UpdateFilePath

		End Sub

		''' <summary>
		''' Check if the server is available or not.
		''' </summary>
		''' <param name="Identifier">The Uri of the server to be checked of availability</param>
		''' <returns>The http response message or nothing if the server is unavailable</returns>
		Public Shared Async Function CheckServerAvailability(ByVal Identifier As Uri) As Task(Of HttpResponseMessage)

			Dim ResMsg As HttpResponseMessage = Nothing

			If Not NetworkInterface.GetIsNetworkAvailable Then

				'No network connection
				GoTo ExitFunction

			End If

			Try

				'Send the request
				ResMsg = Await GlobalVariables.HttpClient.GetAsync(Identifier).ConfigureAwait(False)

			Catch ex As Exception
				'Do nothing
			End Try

ExitFunction:

			Return ResMsg

		End Function

#End Region

	End Class

End Namespace
