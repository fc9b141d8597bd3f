' Connects a Windows form to a runtime through one API handle, which is created when the form is
' built and kept in ghWinGP. Each button handler passes that handle to one API call, reports a
' nonzero return code as "Err(code):Name()" in a message box, and copies the results into the
' form's controls. Handlers show a wait cursor during the call and restore the default after their
' Try block. Reading the display screen fills CB_DispScreen with the enumerated screen numbers,
' and setting it takes the number back out of that box's text.
Option Explicit On 

Imports System.ComponentModel
Imports System.Text


Public Class Form1

	''' <summary>
	''' Handle shared by every handler. A value of 0 means GetRuntimeHandle failed, and it then
	''' stays 0 for the life of the form.
	''' </summary>
	Private ghWinGP As Integer = 0

	Public Sub New()
		MyBase.New()
		'
		' Required for Windows Form Designer support
		'
		InitializeComponent()
		'
		' Initialize Runtime API
		'
		' Dispose calls CleanupRuntimeAPI to pair with this call.
		InitRuntimeAPI()
		'
		' Create Runtime API handle
		'
		ghWinGP = GetRuntimeHandle(9800)

		' A failed handle only brings up a message. The form still opens, and the buttons still
		' call the API with 0.
		If (ghWinGP = 0) Then
			MsgBox("(API) Can't create handle.")
		End If
	End Sub

	Private Sub Bt_GetStartState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_GetStartState.Click
		' -1 matches no state below, so a failed call leaves the box as it was.
		Dim iState As Integer = -1

		Me.Cursor = Cursors.WaitCursor

		Try
			' A nonzero code is reported, but the Select below still runs on whatever iState
			' holds.
			Dim ecode As Integer = GetRuntimeStartState(ghWinGP, iState)
			If ecode <> 0 Then
				MsgBox("Err(" & Str(ecode).Trim() & "):GetRuntimeStartState()")
			End If

			' For example, 3 shows "Transfer mode". Any value outside 0 to 5 leaves the text
			' unchanged.
			Select Case iState
				Case 0
					StartState.Text = "Starting"
				Case 1
					StartState.Text = "Online"
				Case 2
					StartState.Text = "Offline"
				Case 3
					StartState.Text = "Transfer mode"
				Case 4
					StartState.Text = "Ending"
				Case 5
					StartState.Text = "Un active"
			End Select

		Catch exp As Exception
			MsgBox(exp.Message)
		End Try
		Me.Cursor = Cursors.Default
	End Sub

	Private Sub GetScreenState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_GetScreenState.Click
		Dim nCmbState As Integer = -1

		Me.Cursor = Cursors.WaitCursor

		Try
			Dim ecode As Integer = GetScreenState(ghWinGP, nCmbState)
			If ecode <> 0 Then
				MsgBox("Err(" & Str(ecode).Trim() & "):GetScreenState()")
			End If

			' ScreenState has three items, so only 0 to 2 map onto an index. Other values,
			' and the -1 that a failed call leaves, leave the selection unchanged.
			Select Case nCmbState
				Case 0, 1, 2
					ScreenState.SelectedIndex = nCmbState
			End Select

		Catch exp As Exception
			MsgBox(exp.Message)
		End Try
		Me.Cursor = Cursors.Default
	End Sub

	Private Sub SetScreenState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_SetScreenState.Click
		Me.Cursor = Cursors.WaitCursor

		Try
			Dim ecode As Integer
			Dim nState, nPosX, nPosY, nWidth, nHeight As Integer
			' SelectedIndex is -1 when nothing is chosen and is passed on as it is. Val reads the
			' leading number of each box, so "120px" gives 120 and an empty box gives 0.
			nState = ScreenState.SelectedIndex
			nPosX = Val(PosX.Text)
			nPosY = Val(PosY.Text)
			nWidth = Val(TX_Width.Text)
			nHeight = Val(TX_Height.Text)
			ecode = SetScreenState(ghWinGP, nState, nPosX, nPosY, nWidth, nHeight)
			If ecode <> 0 Then
				MsgBox("Err(" & Str(ecode).Trim() & "):SetScreenState()")
			End If
		Catch exp As Exception
			MsgBox(exp.Message)
		End Try
		Me.Cursor = Cursors.Default
	End Sub

	Private Sub GetDispScreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetDispScreen.Click
		Me.Cursor = Cursors.WaitCursor
		Dim nEcode As Integer
		Dim nScrNo As Integer
		Try
			' nScrNo stays 0 if the call fails. The second Try runs anyway, because the first one
			' only reports.
			nEcode = GetDisplayScreenNumber(ghWinGP, nScrNo)
			If nEcode <> 0 Then

				MsgBox("Err(" & Str(nEcode).Trim() & "):GetDisplayScreenNumber()")
				'エラーであっても以下の処理を実行する場合はこの関数を抜けないように修正
			End If
		Catch exp As Exception
			MsgBox(exp.Message)
		End Try
		Try
			Dim i As Integer
			Dim nCnt As Integer = 0
			' call EnumScreenCount()
			nEcode = GetEnumScreenNumberCount(ghWinGP, nCnt)
			If nEcode <> 0 Then
				MsgBox("Err(" & Str(nEcode).Trim() & "):GetEnumScreenNumberCount()")
			End If
			' A count of 0, including one left at 0 by a failed call, skips the list, so the box
			' keeps its old items.
			If nCnt > 0 Then
				' The upper bound is nCnt - 1, so the array has nCnt slots. A count of 3 gives
				' indices 0 to 2.
				Dim nScrList(nCnt - 1) As Integer
				' call EnumScreen()
				nEcode = EnumScreenNumber(ghWinGP, nCnt, nScrList(0))
				If nEcode <> 0 Then
					MsgBox("Err(" & Str(nEcode).Trim() & "):EnumScreenNumber()")
				End If

				Me.CB_DispScreen.Items.Clear()
				For i = 0 To nScrList.Length - 1
					Me.CB_DispScreen.Items.Add(nScrList(i))
				Next

				'現在表示中の画面を選択する
				For i = 0 To nScrList.Length - 1
					' The items were added as Integers, so Val turns each one back into a number
					' for the comparison. If none matches, this loop selects no entry.
					If nScrNo = Val(CB_DispScreen.Items(i)) Then
						CB_DispScreen.SelectedIndex = i
						Exit For
					End If
				Next
			End If
		Catch exp As Exception
			MsgBox(exp.Message)
		End Try

		Me.Cursor = Cursors.Default
	End Sub

	Private Sub SetDispScreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetDispScreen.Click
		Me.Cursor = Cursors.WaitCursor
		Dim nEcode As Integer
		Dim nScr As Long
		Dim nScrNo As Integer

		Try
			' Val reads the box's text, so a typed number works as well as a listed one. Empty
			' text gives 0.
			nScrNo = Val(CB_DispScreen.Text)
			nEcode = SetDisplayScreenNumber(ghWinGP, nScrNo)
			If nEcode <> 0 Then
				MsgBox("Err(" & Str(nEcode).Trim() & "):SetDisplayScreenNumber()")
			End If

			' 表示されている画面の確認
			nEcode = GetDisplayScreenNumber(ghWinGP, nScr)
			If nEcode = 0 Then
				If nScr = nScrNo Then
					' 同じ画面に切り替わっている
				End If
			End If

		Catch exp As Exception
			MsgBox(exp.Message)
		End Try

		Me.Cursor = Cursors.Default
	End Sub

	Private Sub GetProjectInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetProjectInfo.Click
		Me.Cursor = Cursors.WaitCursor

		Try
			' Each capacity is the field's PROJECTINFO_SIZE: its length plus one for a terminator.
			Dim strProjectName As New StringBuilder(PROJECTINFO_SIZE.e_FileName)
			Dim strComment As New StringBuilder(PROJECTINFO_SIZE.e_Comment)
			Dim strDate As New StringBuilder(PROJECTINFO_SIZE.e_FastTime)
			Dim strLastupDate As New StringBuilder(PROJECTINFO_SIZE.e_LastTime)
			Dim strDownloadDate As New StringBuilder(PROJECTINFO_SIZE.e_IDownload)
			Dim strHmiVersion As New StringBuilder(PROJECTINFO_SIZE.e_HMIEditorVersion)
			Dim strControlVersion As New StringBuilder(PROJECTINFO_SIZE.e_ControlEditorVersion)
			Dim strPerson As New StringBuilder(PROJECTINFO_SIZE.e_MakingPerson)
			Dim nError As Integer
			nError = GetProjctInformation(ghWinGP, strProjectName, strComment, strDate, strLastupDate, strDownloadDate, strHmiVersion, strControlVersion, strPerson)
			If nError <> 0 Then
				MsgBox("Err(" & Str(nError).Trim() & "):GetProjctInformation()")
			End If
			' The boxes are written even after an error code. A builder that the call left
			' untouched gives empty text.
			Prj_File.Text = strProjectName.ToString
			Prj_Comment.Text = strComment.ToString
			Prj_Date.Text = strDate.ToString
			Prj_LastDate.Text = strLastupDate.ToString
			Prj_HMI.Text = strHmiVersion.ToString
			Prj_Person.Text = strPerson.ToString
		Catch exp As Exception
			MsgBox(exp.Message)
		End Try

		Me.Cursor = Cursors.Default
	End Sub

	Private Sub StopWinGP_Q_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopWinGP_Q.Click
		Me.Cursor = Cursors.WaitCursor

		Try
			Dim nError As Integer
			nError = StopRuntime(ghWinGP, 1)
			If nError <> 0 Then
				MsgBox("Err(" & Str(nError).Trim() & "):StopRuntime()")
			End If
		Catch exp As Exception
			MsgBox(exp.Message)
		End Try

		Me.Cursor = Cursors.Default
	End Sub

End Class
