Option Compare Text
Option Explicit On

Imports System.IO
Imports Localization

Namespace 짗
Friend Module 쨃

	Private newVersion As String = String.Empty							' found act
	Private ReadOnly currentVersion As Long = GetCurrentVersion()		' version

	''' <summary> Dates à appeler de façon globale </summary>
	Public Sub 짗()

		Dim currdate As Integer = DateDiff(DateInterval.Day, New Date(1900, 1, 1), Date.Now)

		If 쨓.쨢(StringTable.쨻(), True) Then
			쨓.짗(StringTable.짉(), Date.Today.ToString(StringTable.짹()))
			쨓.SettingsStore.짗(짳.짗.짗)
			쨓.짗(StringTable.쨻(), False)
			쨓.짗(StringTable.짓(), True)
			쨓.짗(StringTable.쨘(), If(Globalization.CultureInfo.CurrentUICulture.EnglishName.StartsWith(StringTable.짊()), StringTable.짫(), StringTable.쨥()))
			쨓.짗(StringTable.쩀(), currentVersion)
		End If

	End Sub

	Public Function 쨢() As Boolean

		Dim curdate As Integer = DateDiff(DateInterval.Day, New Date(1900, 1, 1), Date.Now)
		Dim nextValid As Integer = CInt(쨓.쨢(StringTable.질(), curdate))

		Dim x As Boolean = curdate >= nextValid

		If x Then
			nextValid = curdate + 쨓.LaunchCount
			쨓.짗(StringTable.질(), nextValid)
		End If

		If x AndAlso Not 쨋.짗(StringTable.쨾()) Then x = False

		Return x

	End Function

	''' <summary> Gestion des dates </summary>
	Public Sub 째()

		Dim curdate As Integer = DateDiff(DateInterval.Day, New Date(1900, 1, 1), Date.Now)
		Dim nextValid As Integer = CInt(쨓.쨢(StringTable.질(), curdate))

		Dim saveversion As Long = CLng(쨓.쨢(StringTable.쩀(), currentVersion))

		If currentVersion <> saveversion Then
			쨓.SettingsStore.짗(짳.짗.쨯)
			쨓.짗(StringTable.쩀(), currentVersion)
		End If

		쨓.짗(StringTable.질(), CInt(DateDiff(DateInterval.Day, New Date(1900, 1, 1), Date.Now)) + 쨓.LaunchCount)

		Dim updateFile As String = String.Empty
		If 짗(False, updateFile) Then
			쨓.SettingsStore.짗(짳.짗.쨯)
			쨓.짗(StringTable.쩀(), CLng(ToLongVersion(newVersion)))
			System.Diagnostics.Process.Start(updateFile)
			쨓.쨢()
			End
		End If

	End Sub

	Public Function 짗(ByVal showMsg As Boolean, ByRef OutMaj As String) As Boolean

		쨓.SettingsStore.짗(짳.짗.쨢)

		If String.IsNullOrEmpty(쨓.DocumentsAppFolder) Then Return False

		Dim message As String = If(쨓.UiLanguage.ToLower = StringTable.짫(), StringTable.쨝(), StringTable.쨞())

		If Not 쨋.짗(StringTable.짪()) Then
			' INVALIDE
			If showMsg Then 짭.짗(If(쨓.UiLanguage.ToLower = StringTable.짫(), StringTable.쨠(), StringTable.쩄()),
										 쨓.AppName & StringTable.쨦() & message,
										 MessageBoxButtons.OK, MessageBoxIcon.Error, False)
			Return False
		End If

		'' -------------------- Verif new release sur le serveur -----------------
		Dim lFTPfound As Boolean = False
		Dim sqValue As String = String.Empty
		Dim lngValue As Long = -1
		Dim filerecherch = 쨓.AppName & StringTable.쨑() & If(쨓.짥() = StringTable.짍(), StringTable.짍(), String.Empty) & StringTable.짘()
		Dim filerechercheLocal As String = Path.Combine(쨓.DocumentsAppFolder, filerecherch)
		Dim version As String = String.Empty

		Try
			File.Delete(filerechercheLocal)
		Catch ex As Exception
		End Try

		If 쨋.Session.쨢(filerecherch,
										  filerechercheLocal) Then

			Dim sligne As String = String.Empty
			Dim sdes As String = String.Empty
			Dim sval As String = String.Empty

			' lit ligne par ligne
			Using sr As New StreamReader(filerechercheLocal)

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

					Else

						sqValue = sligne
						'utilisez longue valeur 
						lngValue = ToLongVersion(sqValue)

					End If

				Loop
				sr.Close()
			End Using

		Else

			If showMsg Then 짭.짗(If(쨓.UiLanguage.ToLower = StringTable.짫(), StringTable.쨢쨈(), StringTable.쨢쨯()),
										 쨓.AppName & StringTable.쨦() & message,
										 MessageBoxButtons.OK, MessageBoxIcon.Error, False)
			Return False

		End If

		Select Case lngValue

			Case -1

				If showMsg Then 짭.짗(If(쨓.UiLanguage.ToLower = StringTable.짫(), StringTable.쨢짵(), StringTable.쨢짙()),
										 쨓.AppName & StringTable.쨦() & message,
										 MessageBoxButtons.OK, MessageBoxIcon.Error, False)
				Return False


			Case Is <= currentVersion

				If showMsg Then 짭.짗(쨓.AppName & StringTable.짟() & If(쨓.UiLanguage.ToLower = StringTable.짫(), StringTable.쨢짦(), StringTable.쨢짾()),
								 쨓.AppName & StringTable.쨦() & message,
										 MessageBoxButtons.OK, MessageBoxIcon.Information, False)
				Return False

			Case Else

				newVersion = sqValue

				OutMaj = Path.Combine(쨓.DocumentsAppFolder, 쨓.AppName & StringTable.쨢쨋() & sqValue & If(쨓.짥() = StringTable.짍(), StringTable.쨢짚(), String.Empty) & StringTable.쨢짳())

				If Not 쨋.Session.짙(Path.GetFileName(OutMaj)) Then
					'quit
					쨓.SettingsStore.짗(String.Empty, OutMaj & StringTable.쨢짎())
					Return False
				End If


				If 짭.짗((If(쨓.UiLanguage.ToLower = StringTable.짫(), StringTable.쨢짻(), StringTable.쨢쩁())) & sqValue & StringTable.쨢짧() &
									  If(쨓.UiLanguage = StringTable.짫(), StringTable.쨢쨺(), StringTable.쨢쨃()), 쨓.AppName,
									  MessageBoxButtons.YesNo, MessageBoxIcon.Information, False) = DialogResult.Yes Then


					'' Telechargement speciale
					If 쨋.Session.쨢(Path.GetFileName(OutMaj), OutMaj) Then

						If Not String.IsNullOrEmpty(version) Then

							Dim newVer As String = 쨓.짻(OutMaj)
							If newVer <> version Then
								짭.짗(If(쨓.UiLanguage.ToLower = StringTable.짫(), StringTable.쨢짭(), StringTable.쨢쨶()), 쨓.AppName & StringTable.쨦() & message,
										 MessageBoxButtons.OK, MessageBoxIcon.Error, False)
								쨓.SettingsStore.짗(String.Empty, OutMaj & StringTable.쨢짥() & newVer & StringTable.쨢쨼() & version)
								Return False
							End If

						End If

						lFTPfound = True

					Else
						짭.짗((If(쨓.UiLanguage.ToLower = StringTable.짫(), StringTable.쨢짱(), StringTable.쨢쨓())) & StringTable.쨳() &
									  쨋.Session.짙(), 쨓.AppName & StringTable.쨦() & message,
											 MessageBoxButtons.OK, MessageBoxIcon.Error, False)
						lFTPfound = False
					End If

				Else

					쨓.SettingsStore.짗(짳.짗.짾)
					lFTPfound = False
				End If

				Return lFTPfound

		End Select

	End Function


	Private Function GetCurrentVersion() As Long

		' p.e. 1.2.25.526 --> 01022500526

		Dim ver As Version = My.Application.Info.Version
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

			Dim values As String() = new_ver.Split(New Char() {"."c})
			shVersion = values(0).PadLeft(2, "0"c) &
							values(1).PadLeft(2, "0"c) &
							values(2).PadLeft(2, "0"c) &
							values(3).PadLeft(5, "0"c)

		Else
			shVersion = new_ver
		End If

		Return shVersion

	End Function



End Module
End Namespace
