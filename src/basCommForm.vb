Module basCommForm
	''' <summary>
	''' Saves a form's position and size on close (eSave) and puts them back on load (eGet), in
	''' (program name)_(form name)_Form.ini in the settings folder. The flags are the same at every
	''' call.
	''' </summary>
	Public Sub pGetSaveFormSetting(ByVal bolGet As eGetSave, ByVal frm As Form, ByVal ParamArray bolOptions() As Boolean)
		Dim strPathFile As String = pAdd_PathFile(pGetPath2NasubyAppSettingExeRoute(), pGetApp2RouteExecuteName() & "_" & frm.Name & "_Form.ini")
		Dim objBounds As Rectangle = frm.Bounds
		Dim strTemp As String
		Dim inti As Integer = 0

		Try
			If bolGet = eGetSave.eGet Then
				If System.IO.File.Exists(strPathFile) = False Then
					Exit Sub
				End If
				For Each strTemp In System.IO.File.ReadAllLines(strPathFile)
					inti = InStr(strTemp, ":")
					If inti = 0 Then Continue For
					Select Case Mid(strTemp, 1, inti)
						Case "LEFT:"
							objBounds.X = CInt(pIn2Number(Mid(strTemp, inti + 1)))
						Case "TOP:"
							objBounds.Y = CInt(pIn2Number(Mid(strTemp, inti + 1)))
						Case "WIDTH:"
							objBounds.Width = CInt(pIn2Number(Mid(strTemp, inti + 1)))
						Case "HEIGHT:"
							objBounds.Height = CInt(pIn2Number(Mid(strTemp, inti + 1)))
					End Select
				Next
				frm.StartPosition = FormStartPosition.Manual
				frm.Bounds = objBounds
			Else
				' A minimized or maximized window keeps the size it has when restored.
				If frm.WindowState <> FormWindowState.Normal Then
					objBounds = frm.RestoreBounds
				End If
				System.IO.File.WriteAllLines(strPathFile, New String() {
					"LEFT:" & objBounds.X, "TOP:" & objBounds.Y,
					"WIDTH:" & objBounds.Width, "HEIGHT:" & objBounds.Height})
			End If
		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' Shows strMessage in the message label in front of the form's controls with the wait
	''' cursor, or hides it again.
	''' </summary>
	Public Sub pShowMessageLabel(ByVal frm As Form, ByVal lblMessage As Label, ByVal bolOn As Boolean, _
								 ByVal strMessage As String, ByVal ParamArray objOptions() As Object)
		lblMessage.Text = strMessage
		lblMessage.Visible = bolOn
		If bolOn Then
			lblMessage.BringToFront()
			frm.Cursor = Cursors.WaitCursor
		Else
			frm.Cursor = Cursors.Default
		End If
		lblMessage.Refresh()
	End Sub

	''' <summary>
	''' Turns every button of the form, in its panels too, on or off.
	''' </summary>
	Public Sub pEnabledCommandBoutton(ByVal objParent As Control, ByVal bolEnabled As Boolean, ByVal ParamArray bolOptions() As Boolean)
		For Each objControl As Control In objParent.Controls
			If TypeOf objControl Is Button Then
				objControl.Enabled = bolEnabled
			Else
				pEnabledCommandBoutton(objControl, bolEnabled)
			End If
		Next
	End Sub

	Public Sub pControlRedrawOff(ByVal objControl As Control)
		objControl.SuspendLayout()
	End Sub

	Public Sub pControlRedrawOn(ByVal objControl As Control)
		objControl.ResumeLayout()
		objControl.Refresh()
	End Sub

	''' <summary>
	''' Adds a line to the list once; an empty line is not added.
	''' </summary>
	Public Sub pAddListBoxItem(ByVal strItem As String, ByVal lstBox As ListBox, ByVal ParamArray bolOptions() As Boolean)
		If pIn2String(strItem).Length = 0 Then Exit Sub
		If lstBox.Items.Contains(strItem) Then Exit Sub
		lstBox.Items.Add(strItem)
	End Sub

	''' <summary>
	''' Appends the lines of the log list to (program name)_(yyyyMMdd).log in the log folder.
	''' </summary>
	Public Sub pListBoxLogPutToFileLog(ByVal frm As Form, ByVal lstLog As ListBox, ByVal ParamArray objOptions() As Object)
		Dim strFile As String = pAdd_PathFileNet(pGetFolderAppLog(), pGetApp2RouteExecuteName() & "_" & Now.ToString(pFORMAT_DATE_YMD_NUM) & ".log")
		Try
			Using objST As New System.IO.StreamWriter(strFile, True, System.Text.Encoding.GetEncoding("Shift-JIS"))
				For Each objItem As Object In lstLog.Items
					objST.WriteLine(objItem.ToString)
				Next
			End Using
		Catch ex As Exception
		End Try
	End Sub
End Module
