Option Compare Text
Option Explicit On

Imports System.IO
Imports Localization

Namespace App
''' <summary>
''' Tracks installed and available application versions and drives self-update from an FTP server.
''' RecordFirstRun seeds registry values once, and IsUpdateCheckDue decides from a stored day number
''' whether a check should run. CheckForUpdate calls DownloadUpdate, which fetches a small
''' descriptor file, parses a version and an optional SHA-256 value, compares the version with the
''' running build, then asks the user and downloads the installer. Versions are compared as long
''' numbers built by padding each component, so GetCurrentVersion and ToLongVersion must keep the
''' same 2-2-2-5 digit layout.
''' </summary>
Friend Module Updater

	''' <summary>
	''' Set by DownloadUpdate only when the server version is newer, and read by CheckForUpdate
	''' after a successful download to record that version.
	''' </summary>
	Private newVersion As String = String.Empty							' found act
	''' <summary>
	''' Computed once when the module is first used; every comparison in this module uses this
	''' padded long form.
	''' </summary>
	Private ReadOnly currentVersion As Long = GetCurrentVersion()		' version

	''' <summary> Dates à appeler de façon globale </summary>
	Public Sub RecordFirstRun()

		If Globals.ReadRegistryValue(StringTable.쨻(), True) Then
			Globals.WriteRegistryValue(StringTable.짉(), Date.Today.ToString(StringTable.짹()))
			Globals.StatsLog.WriteLog(LogCategory.General)
			Globals.WriteRegistryValue(StringTable.쨻(), False)
			Globals.WriteRegistryValue(StringTable.짓(), True)
			' Stores one of two values, chosen by whether the English name of the current UI
			' culture starts with a fixed prefix.
			Globals.WriteRegistryValue(StringTable.쨘(), If(Globalization.CultureInfo.CurrentUICulture.EnglishName.StartsWith(StringTable.짊()), StringTable.짫(), StringTable.쨥()))
			Globals.WriteRegistryValue(StringTable.쩀(), currentVersion)
		End If

	End Sub

	Public Function IsUpdateCheckDue() As Boolean

		' Days since Globals.Epoch; the stored due day is in the same unit.
		Dim curdate As Integer = DateDiff(DateInterval.Day, Globals.Epoch, Date.Now)
		' Defaults to today, so with no stored value the check is due immediately.
		Dim nextValid As Integer = CInt(Globals.ReadRegistryValue(StringTable.질(), curdate))

		Dim due As Boolean = curdate >= nextValid

		If due Then
			' The next due day is written before the server is tested, so an unreachable server
			' still postpones the check. For example, today 1000 with a 7-day interval stores
			' 1007.
			nextValid = curdate + Globals.UpdateCheckIntervalDays
			Globals.WriteRegistryValue(StringTable.질(), nextValid)
		End If

		If due AndAlso Not FtpModule.IsServerReachable(StringTable.쨾()) Then due = False

		Return due

	End Function

	''' <summary> Gestion des dates </summary>
	Public Sub CheckForUpdate()

		' Defaults to the current version, so a missing value does not count as a change.
		Dim saveversion As Long = CLng(Globals.ReadRegistryValue(StringTable.쩀(), currentVersion))

		If currentVersion <> saveversion Then
			Globals.StatsLog.WriteLog(LogCategory.Trace)
			Globals.WriteRegistryValue(StringTable.쩀(), currentVersion)
		End If

		' Always reschedules the next automatic check, whatever the download outcome.
		Globals.WriteRegistryValue(StringTable.질(), CInt(DateDiff(DateInterval.Day, Globals.Epoch, Date.Now)) + Globals.UpdateCheckIntervalDays)

		Dim updateFile As String = String.Empty
		' showMsg is False here, so failures stay silent, although the Yes/No prompt inside
		' DownloadUpdate still appears.
		If DownloadUpdate(False, updateFile) Then
			Globals.StatsLog.WriteLog(LogCategory.Trace)
			Globals.WriteRegistryValue(StringTable.쩀(), CLng(ToLongVersion(newVersion)))
			' The installer is started, then the application shuts down and ends the process so
			' the installer can replace its files.
			System.Diagnostics.Process.Start(updateFile)
			Globals.Terminate()
			End
		End If

	End Sub

	Public Function DownloadUpdate(ByVal showMsg As Boolean, ByRef OutMaj As String) As Boolean

		Globals.StatsLog.WriteLog(LogCategory.DailyStart)

		If String.IsNullOrEmpty(Globals.DocumentsAppFolder) Then Return False

		Dim message As String = If(Globals.UiLanguage.ToLower = StringTable.짫(), StringTable.쨝(), StringTable.쨞())

		If Not FtpModule.IsServerReachable(StringTable.짪()) Then
			' INVALIDE
			If showMsg Then Custom_MesagBox.Show(If(Globals.UiLanguage.ToLower = StringTable.짫(), StringTable.쨠(), StringTable.쩄()),
										 Globals.AppName & StringTable.쨦() & message,
										 MessageBoxButtons.OK, MessageBoxIcon.Error, False)
			Return False
		End If

		'' -------------------- Verif new release sur le serveur -----------------
		Dim lFTPfound As Boolean = False
		Dim sqValue As String = String.Empty
		Dim lngValue As Long = -1
		Dim filerecherch = Globals.AppName & StringTable.쨑() & If(Globals.GetMachineType() = StringTable.짍(), StringTable.짍(), String.Empty) & StringTable.짘()
		Dim filerechercheLocal As String = Path.Combine(Globals.DocumentsAppFolder, filerecherch)
		Dim version As String = String.Empty

		Try
			' Removes a stale copy from an earlier run. Any exception is ignored.
			File.Delete(filerechercheLocal)
		Catch ex As Exception
		End Try

		If FtpModule.Session.FtpGetFile(filerecherch,
										  filerechercheLocal) Then

			Dim sligne As String = String.Empty
			Dim sdes As String = String.Empty
			Dim sval As String = String.Empty

			' lit ligne par ligne
			Using sr As New StreamReader(filerechercheLocal)

				' Lines containing the separator are read as key=value pairs, and other non-empty
				' lines are taken as a bare version. A later line overwrites values from earlier
				' lines.
				Do

					sligne = sr.ReadLine()
					If sligne Is Nothing Then Exit Do
					sligne = sligne.Trim

					' verifie si on a une description
					If sligne.Contains(StringTable.쨢짗()) Then

						Dim svalues As String() = sligne.Split(New Char() {"="c})
						sdes = svalues(0).Trim
						sval = svalues(1).Trim

						Select Case sdes
							Case StringTable.쨢쨢()
								sqValue = sval
								'utilisez longue valeur 
								lngValue = ToLongVersion(sval)

							Case StringTable.쨢째() : version = sval

						End Select

					ElseIf sligne <> String.Empty Then

						sqValue = sligne
						'utilisez longue valeur 
						lngValue = ToLongVersion(sqValue)

					End If

				Loop
				sr.Close()
			End Using

		Else

			If showMsg Then Custom_MesagBox.Show(If(Globals.UiLanguage.ToLower = StringTable.짫(), StringTable.쨢쨈(), StringTable.쨢쨯()),
										 Globals.AppName & StringTable.쨦() & message,
										 MessageBoxButtons.OK, MessageBoxIcon.Error, False)
			Return False

		End If

		' -1 means no usable version was found, whether the descriptor had no version or
		' ToLongVersion could not parse it.
		Select Case lngValue

			Case -1

				If showMsg Then Custom_MesagBox.Show(If(Globals.UiLanguage.ToLower = StringTable.짫(), StringTable.쨢짵(), StringTable.쨢짙()),
										 Globals.AppName & StringTable.쨦() & message,
										 MessageBoxButtons.OK, MessageBoxIcon.Error, False)
				Return False


			' An equal or older server version ends the check without a download.
			Case Is <= currentVersion

				If showMsg Then Custom_MesagBox.Show(Globals.AppName & StringTable.짟() & If(Globals.UiLanguage.ToLower = StringTable.짫(), StringTable.쨢짦(), StringTable.쨢짾()),
								 Globals.AppName & StringTable.쨦() & message,
										 MessageBoxButtons.OK, MessageBoxIcon.Information, False)
				Return False

			Case Else

				newVersion = sqValue

				' The installer name is built from the raw version string, so it must match the
				' file name on the server.
				OutMaj = Path.Combine(Globals.DocumentsAppFolder, Globals.AppName & StringTable.쨢쨋() & sqValue & If(Globals.GetMachineType() = StringTable.짍(), StringTable.쨢짚(), String.Empty) & StringTable.쨢짳())

				If Not FtpModule.Session.FtpFileExists(Path.GetFileName(OutMaj)) Then
					'quit
					Globals.StatsLog.WriteMessage(String.Empty, OutMaj & StringTable.쨢짎())
					Return False
				End If


				' This confirmation is shown even when showMsg is False.
				If Custom_MesagBox.Show((If(Globals.UiLanguage.ToLower = StringTable.짫(), StringTable.쨢짻(), StringTable.쨢쩁())) & sqValue & StringTable.쨢짧() &
									  If(Globals.UiLanguage = StringTable.짫(), StringTable.쨢쨺(), StringTable.쨢쨃()), Globals.AppName,
									  MessageBoxButtons.YesNo, MessageBoxIcon.Information, False) = DialogResult.Yes Then


					'' Telechargement speciale
					If FtpModule.Session.FtpGetFile(Path.GetFileName(OutMaj), OutMaj) Then

						' The hash is checked only when the descriptor supplied one. With no hash,
						' the downloaded file is accepted as is.
						If Not String.IsNullOrEmpty(version) Then

							Dim newVer As String = Globals.ComputeFileSha256(OutMaj)
							If newVer <> version Then
								Custom_MesagBox.Show(If(Globals.UiLanguage.ToLower = StringTable.짫(), StringTable.쨢짭(), StringTable.쨢쨶()), Globals.AppName & StringTable.쨦() & message,
										 MessageBoxButtons.OK, MessageBoxIcon.Error, False)
								Globals.StatsLog.WriteMessage(String.Empty, OutMaj & StringTable.쨢짥() & newVer & StringTable.쨢쨼() & version)
								Return False
							End If

						End If

						lFTPfound = True

					Else
						Custom_MesagBox.Show((If(Globals.UiLanguage.ToLower = StringTable.짫(), StringTable.쨢짱(), StringTable.쨢쨓())) & StringTable.쨳() &
									  FtpModule.Session.ErrorMessage, Globals.AppName & StringTable.쨦() & message,
											 MessageBoxButtons.OK, MessageBoxIcon.Error, False)
						lFTPfound = False
					End If

				Else

					Globals.StatsLog.WriteLog(LogCategory.DailyUsage)
					lFTPfound = False
				End If

				' True only when the user accepted, the download succeeded and any supplied hash
				' matched.
				Return lFTPfound

		End Select

	End Function


	Private Function GetCurrentVersion() As Long

		' p.e. 1.2.25.526 --> 01022500526

		Dim ver As Version = My.Application.Info.Version
		' The digits are concatenated as text and then parsed. Components wider than their padding
		' simply make the number longer.
		Dim shVersion As Long = CLng(ver.Major.ToString.PadLeft(2, "0"c) &
									ver.Minor.ToString.PadLeft(2, "0"c) &
									ver.Build.ToString.PadLeft(2, "0"c) &
									ver.Revision.ToString.PadLeft(5, "0"c))

		ver = Nothing

		Return shVersion

	End Function

	''' <summary> Converts new Act std version to long </summary>
	Private Function ToLongVersion(ByVal new_ver As String) As String

		Dim shVersion As String = String.Empty

		Dim ver As Version = Nothing

		' Quel format? 18.1.13.510833 (ancien format 1.8.1.13)
		If Version.TryParse(new_ver, ver) Then

			' Missing build and revision count as 0.
			Dim values As String() = (new_ver & ".0.0").Split(New Char() {"."c})
			' Appending ".0.0" ensures at least four fields. For example, "1.2.25" becomes
			' 1,2,25,0,0 and yields "01022500000", which matches GetCurrentVersion's layout for
			' 1.2.25.0.
			shVersion = values(0).PadLeft(2, "0"c) &
							values(1).PadLeft(2, "0"c) &
							values(2).PadLeft(2, "0"c) &
							values(3).PadLeft(5, "0"c)

		Else
			' Version.TryParse needs at least two components, so a single number such as "5" is
			' returned unchanged. Any other unparsable text becomes "-1", which DownloadUpdate
			' treats as no version.
			shVersion = If(Long.TryParse(new_ver, Nothing), new_ver, "-1")
		End If

		Return shVersion

	End Function



End Module
End Namespace
