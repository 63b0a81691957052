' Keeps the project's side files: it reads the opening lines of a support text file, rotates
' numbered backup copies of the model, and writes, checks, restores and deletes a recovery copy of
' the open project. Every recovery routine builds its path the same way, from ProjectPathNameNoExt
' plus GetRecoveryExtenstion, so they all act on one file while ProjectPathName and the app number
' stay unchanged. CreateOrUpdateRecoveryFile treats any save status other than Complete as a
' partial write and removes the file.
Option Compare Text
Option Strict Off
Imports DevExpress.XtraEditors
Imports C1.Win.C1FlexGrid
Imports NationalInstruments.Analysis.Math
Imports System.Xml.Serialization
Imports System.ServiceModel
Imports System.Data.SqlClient


Partial Module FileIO_Mod
	''' <summary>
	''' Returns the support file's first lines, each ending in CrLf, or an empty string if opening
	''' or reading throws.
	''' </summary>
	Friend Function Get_DistributorText() As String
		Dim TmpFL_SUPPORT_FIL_Descript As String
		Dim TmpFL_SUPPORT_FIL_String As String
		Dim LTmpCount As Integer
		Dim TmpSupportFilePathName As String

		TmpFL_SUPPORT_FIL_Descript = "support.fil"

		TmpSupportFilePathName = BuildFilePath(TmpFL_SUPPORT_FIL_Descript, 1, 0)
		LTmpCount = FreeFile()

		Try
			' Open the file
			FileOpen(LTmpCount, TmpSupportFilePathName, OpenMode.Input, , OpenShare.Shared)

			Dim TmpLineCount As Integer = 0
			Dim TmpLine As String

			Do While Not EOF(LTmpCount)
				TmpLine = LineInput(LTmpCount)
				TmpFL_SUPPORT_FIL_String = TmpFL_SUPPORT_FIL_String & TmpLine & vbCrLf
				TmpLineCount = TmpLineCount + 1

				' Stops after nine lines, so a twelve-line file yields lines one to nine.
				If TmpLineCount >= 9 Then Exit Do
			Loop

			Get_DistributorText = TmpFL_SUPPORT_FIL_String

			' Close the file
			FileClose(LTmpCount)
		Catch ex As Exception
			Get_DistributorText = ""
		End Try

	End Function

	Friend Sub LocateToolboxShortcutLabel_DEAD()
	End Sub

	Friend Sub BackupModelFile()
		Dim fileExt As String
		Dim BkupFile As String
		Dim BkupFile1 As String
		Dim ProjName As String
		Try

			If CommonFiles.FileExists(ProjectPathName) = False Then Exit Sub


			' With zero backups requested, no backup files are touched.
			If ComponentData.GeneralPref.NumBackups = 0 Then Exit Sub
			fileExt = ".bakI-"


			ProjName = ProjectPathNameNoExt()
			' The "00#" format pads to three digits, so with NumBackups 3 the oldest slot is
			' "pipe.bakI-003".
			BkupFile = ProjName & fileExt & Format(ComponentData.GeneralPref.NumBackups, "00#")
			If CommonFiles.FileExists(BkupFile) Then
				Kill(BkupFile)
			End If

			Dim I As Integer
			' Runs downward so each rename targets a slot already freed; with three backups, 003
			' is deleted, 002 becomes 003, 001 becomes 002, then the project is copied to 001.
			For I = ComponentData.GeneralPref.NumBackups - 1 To 1 Step -1
				BkupFile = ProjName & fileExt & Format(I, "00#")
				If CommonFiles.FileExists(BkupFile) Then
					BkupFile1 = ProjName & fileExt & Format(I + 1, "00#")
					Rename(BkupFile, BkupFile1)
				End If
			Next I

			BkupFile1 = ProjName & fileExt & Format(1, "00#")
			FileCopy(ProjectPathName, BkupFile1)
		Catch ex As Exception
			ShowMessage("An error occurred creating a backup of the model file.", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Err().Clear()
		End Try
	End Sub

	Friend Sub CreateOrUpdateRecoveryFile()
		Try
			' Untitled projects get no recovery file; the comparison ignores case and surrounding
			' spaces.
			If GlobalDeclarations.ProjectName.ToUpperAFT.Trim <> "UNTITLED" Then
				ThreadedSaveStatus = ThreadedSaveState.Started

				Dim RecoveryFileName As String = ProjectPathNameNoExt() & GetRecoveryExtenstion()
				' The saved flag is captured and restored so the recovery save leaves the model's
				' saved state as it was.
				Dim saveFlagStatus As GlobalDeclarations.ModelSaveFlagEnum = GlobalDeclarations.ModelSavedFlag
				SaveBuildFile(0, 0, True, False, False, RecoveryFileName)
				GlobalDeclarations.ModelSavedFlag = saveFlagStatus

				' Any status other than Complete after the save counts as an incomplete recovery
				' file, which is deleted.
				If ThreadedSaveStatus <> ThreadedSaveState.Complete Then
					ShowMessage("The Recovery File did not completely update and will be deleted. If you would like a backup of your model at this time, please manually save to a new file before proceeding.", MessageBoxButtons.OK, MessageBoxIcon.Information, GlobalDeclarations.FORMMDI)
					DeleteRecoveryFile()
				End If

				' Status is reset on both the complete and incomplete paths, but not when an
				' exception is caught.
				ThreadedSaveStatus = ThreadedSaveState.NotInProgress
			End If
		Catch ex As Exception
			ShowMessage("An error occurred creating or updating the recovery file.", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Err().Clear()
			DeleteRecoveryFile()
		End Try
	End Sub

	Friend Sub DeleteRecoveryFile()
		Dim RecoveryFileName As String = ProjectPathNameNoExt() & GetRecoveryExtenstion()
		If CommonFiles.FileExists(RecoveryFileName) Then
			Kill(RecoveryFileName)
		End If
	End Sub

	Friend Function RecoveryFileExists() As Boolean
		Dim RecoveryFileName As String = ProjectPathNameNoExt() & GetRecoveryExtenstion()
		Return CommonFiles.FileExists(RecoveryFileName)
	End Function

	''' <summary>
	''' Keeps the current project as "(Original) &lt;ProjectName&gt;" in the same folder, replacing
	''' any earlier one, then copies the recovery file over the project path and removes the
	''' recovery file.
	''' </summary>
	Friend Sub UseRecoveryFile()
		Dim RecoverFileName As String = ProjectPathNameNoExt() & GetRecoveryExtenstion()
		Dim ProjName As String = ProjectPathNameNoExt()

		Dim PrjPath() As String = ProjectPathName.Split("."c)
		Dim PrjType As String = PrjPath(PrjPath.Length - 1)

		Dim str As String = ProjectPathName
		Dim i As Integer
		Dim OrigName As String = "(Original) " & ProjectName
		i = str.Length
		i = i - 1
		' Scans back to the last backslash, so ProjectPathName must contain one.
		While str.Substring(i, 1) <> "\"
			i = i - 1
		End While
		Dim OrigPathName As String = str.Substring(0, i + 1) & OrigName
		If CommonFiles.FileExists(OrigPathName) Then
			Kill(OrigPathName)
		End If
		My.Computer.FileSystem.RenameFile(ProjectPathName, OrigName)
		FileCopy(RecoverFileName, ProjectPathName)
		DeleteRecoveryFile()
		OutputFilePathName = ""
	End Sub

	Friend Function GetRecoveryExtenstion() As String
		Dim ApNum As Integer
		ApNum = GetAppNumber("")

		' Only these four app numbers get a recovery extension.
		Select Case ApNum
			Case 1 ' FTHTL Component Number
				GetRecoveryExtenstion = ".Recv-FTH"
			Case 6 ' AroSys Component Number
				GetRecoveryExtenstion = ".Recv-ARO"
			Case 9 ' ImpulseResponse Component Number
				GetRecoveryExtenstion = ".Recv-IMP"
			Case 20 ' TransfSystem Component Number
				GetRecoveryExtenstion = ".Recv-XTR"
		End Select
	End Function

	Friend Function ProjectPathNameNoExt() As String
		Dim ProjectPathNameNoExtension As String
		Dim ImpIndex As Integer
		ProjectPathNameNoExtension = ProjectPathName
		' Cuts at the last ".imp" in the file name, so "C:\m\pipe.imp" gives "C:\m\pipe". A match at index 0
		' leaves the path unchanged.
		ImpIndex = ProjectPathNameNoExtension.LastIndexOf(".imp")
		' The match must also lie after the last backslash, so "C:\a.imp\pipe.dat" is returned
		' unchanged.
		If ImpIndex > 0 AndAlso ImpIndex > ProjectPathNameNoExtension.LastIndexOf("\"c) Then
			ProjectPathNameNoExt = ProjectPathNameNoExtension.Substring(0, ImpIndex)
		Else
			ProjectPathNameNoExt = ProjectPathNameNoExtension
		End If
	End Function

End Module
