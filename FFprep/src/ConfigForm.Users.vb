' Lets the user edit the per-user and per-group settings in the user tab of the configuration
' dialog, keeping all changes in TempConfig until the dialog is confirmed. The user list holds
' real users, whose Tag is -1, and default entries per group, whose Tag is the UserGroup.
' Selecting an entry runs DisplayUser, which fills the controls while DuringSet is True. The
' change handlers write back through the Set*Permissions methods or TempConfig, and these skip
' their work while DuringSet is set. RolesExceeded recounts the list against the lic limits and
' rebuilds AllUsers, which the add/copy button then uses for domain suggestions and duplicate
' checks.
Imports FastFinderCommons
Imports FastFinderCommons.Configuration


Partial Class ConfigForm
	Inherits System.Windows.Forms.Form

#Region " Members "


#End Region


	''' <summary>
	''' Fills an existing list item as the default entry for Group. The Tag holds the group value
	''' rather than -1, which every other method uses to tell default entries from real users. The
	''' second column holds the group description, which RolesExceeded compares to count roles.
	''' </summary>
	Private Sub AddDefaultUser(ByVal Item As ListViewItem, ByVal Group As UserGroup)
		' With per-item styling off, the font set below applies to the main text only, and
		' sub-items keep their own style.
		Item.UseItemStyleForSubItems = False
		Item.SubItems.Clear()
		Item.Text = String.Format(trans.Late(541, "Standard {0}"), TempConfig.UserGroupDescription(Group))
		Item.SubItems.Add(TempConfig.UserGroupDescription(Group))
		Item.Font = DefaultUserFont
		Item.Tag = Group
	End Sub

	''' <summary>
	''' Any column click flips the direction. ListView.Sorting sorts by the item text, so the
	''' clicked column does not change the sort key.
	''' </summary>
	Private Sub ChangeUserListSorting(ByVal o As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles UserList.ColumnClick
		If (UserList.Sorting = SortOrder.Ascending) Then
			UserList.Sorting = SortOrder.Descending
		Else
			UserList.Sorting = SortOrder.Ascending
		End If
	End Sub

	''' <summary>
	''' Loads the selected entry into the detail panel. DuringSet stays True for the whole method,
	''' so the control events raised here do not write the displayed values back into TempConfig.
	''' </summary>
	Private Sub DisplayUser(ByVal sender As Object, ByVal e As System.EventArgs) Handles UserList.SelectedIndexChanged
		DuringSet = True
		If (UserList.SelectedItems.Count > 0) Then
			Dim sel As ListViewItem = UserList.SelectedItems(0)

			Dim username As String
			Dim usergroup As UserGroup

			' Real user: the fields are editable and the values are read under the user's own
			' name.
			If (CInt(sel.Tag) = -1) Then
				username = sel.Text
				tbUsername.Text = username
				'Seltab-------------------------
				If cbSprache.Tag Is Nothing Then
					' The language combo is filled only while its Tag is Nothing.
					AssignComboBox(cbSprache, ConfigItem.Sprache, False)
				End If
				usergroup = CType(TempConfig.AsInteger(ConfigItem.UserGroup, username), UserGroup)
				' The combo index is set straight from the enum value, so the combo's item order
				' must match the UserGroup numbering.
				cbGroup.SelectedIndex = usergroup
				cbGroup.Enabled = True

				Dim userEmail As String = TempConfig.AsString(ConfigItem.UserEmail, username)
				tbEMail.Text = userEmail
				tbEMail.Enabled = True

				cbSprache.SelectedItem = TempConfig.AsString(ConfigItem.Sprache, username)

				Dim userAlias As String = TempConfig.AsString(ConfigItem.AnwenderAlias, username)
				tbAlias.Text = userAlias
				tbAlias.Enabled = True


				BtnEntfernen.Enabled = True
				BtnHinzufuegenOderKopieren.Text = trans.Late(39, "Kopieren")

				ShowUsersGroupFromConfig(sel, username)
			Else
				username = ""
				tbUsername.Text = username
				'Seltab-------------------------
				If cbSprache.Tag Is Nothing Then
					AssignComboBox(cbSprache, ConfigItem.Sprache, False)
				End If
				usergroup = CType(sel.Tag, UserGroup)
				cbGroup.SelectedIndex = usergroup
				cbGroup.Enabled = False

				tbEMail.Enabled = False
				Dim userEmail As String = ""
				tbEMail.Text = userEmail

				tbAlias.Enabled = False
				Dim userAlias As String = ""
				tbAlias.Text = userAlias

				cbSprache.SelectedItem = TempConfig.AsString(ConfigItem.Sprache, "")

				BtnEntfernen.Enabled = False
				BtnHinzufuegenOderKopieren.Text = trans.Late(39, "Kopieren")

			End If

			' For each group, the user's own permission object is shown if one is set. Otherwise
			' the group default, stored under the empty name, is shown read-only with "keep
			' standard" checked. CBStandardBeibehalten_CheckedChanged relies on this checkbox
			' matching IsSet.
			Select Case usergroup
				Case UserGroup.Anwender
					Dim up As AnwenderPermissions
					If (TempConfig.IsSet(ConfigItem.AnwenderPermissions, username)) Then
						up = CType(TempConfig.AsObject(ConfigItem.AnwenderPermissions, username), AnwenderPermissions)
						CBStandardBeibehalten.Checked = False

						gbAnwenderOptions.Enabled = True
					Else
						up = CType(TempConfig.AsObject(ConfigItem.AnwenderPermissions, ""), AnwenderPermissions)
						CBStandardBeibehalten.Checked = True
						gbAnwenderOptions.Enabled = False
					End If

					' MayDeleteStatus entries 0 to 5 map one-to-one onto the six status permission
					' controls.
					AnwenderStatus0Perm.Permission = up.MayDeleteStatus.Item(0)
					AnwenderStatus1Perm.Permission = up.MayDeleteStatus.Item(1)
					AnwenderStatus2Perm.Permission = up.MayDeleteStatus.Item(2)
					AnwenderStatus3Perm.Permission = up.MayDeleteStatus.Item(3)
					AnwenderStatus4Perm.Permission = up.MayDeleteStatus.Item(4)
					AnwenderStatus5Perm.Permission = up.MayDeleteStatus.Item(5)
					CBAnwMayKat.Checked = up.MayKat
					CBAnwMayUndoFreigabe.Checked = up.UndoFreigabe
					CBAnwKatALL.Checked = up.MayKatAll
					CBAnwMayUndoFreigabeAll.Checked = up.UndoFreigabeAll


					gbAnwenderOptions.BringToFront()

				Case UserGroup.Pruefer
					Dim up As PrueferPermissions
					If (TempConfig.IsSet(ConfigItem.PrueferPermissions, username)) Then
						up = CType(TempConfig.AsObject(ConfigItem.PrueferPermissions, username), PrueferPermissions)
						CBStandardBeibehalten.Checked = False

						gbPrueferOptions.Enabled = True
					Else
						up = CType(TempConfig.AsObject(ConfigItem.PrueferPermissions, ""), PrueferPermissions)
						CBStandardBeibehalten.Checked = True
						gbPrueferOptions.Enabled = False
					End If

					PrueferStatus0Perm.Permission = up.MayDeleteStatus.Item(0)
					PrueferStatus1Perm.Permission = up.MayDeleteStatus.Item(1)
					PrueferStatus2Perm.Permission = up.MayDeleteStatus.Item(2)
					PrueferStatus3Perm.Permission = up.MayDeleteStatus.Item(3)
					PrueferStatus4Perm.Permission = up.MayDeleteStatus.Item(4)
					PrueferStatus5Perm.Permission = up.MayDeleteStatus.Item(5)

					CBPruefMayKat.Checked = up.MayKat
					CBPruefMayUndoFreigabe.Checked = up.MayUndoFreigabe

					gbPrueferOptions.BringToFront()

				' Administrators have no per-user permission object, so the checkbox is only
				' forced checked and nothing is read.
				Case UserGroup.Administrator
					CBStandardBeibehalten.Checked = True
					gbAdminOptions.BringToFront()

				Case UserGroup.Viewer
					Dim pp As ViewerPermissions
					If (TempConfig.IsSet(ConfigItem.ViewerPermissions, username)) Then
						pp = CType(TempConfig.AsObject(ConfigItem.ViewerPermissions, username), ViewerPermissions)
						CBStandardBeibehalten.Checked = False

						gbViewerOptions.Enabled = True
					Else
						pp = CType(TempConfig.AsObject(ConfigItem.ViewerPermissions, ""), ViewerPermissions)
						CBStandardBeibehalten.Checked = True
						gbViewerOptions.Enabled = False
					End If

					' The checkboxes are numbered from 1 while the status array is indexed from 0,
					' so Status1 shows entry 0.
					CheckBoxViewerStatus1.Checked = pp.MayViewStatus(0)
					CheckBoxViewerStatus2.Checked = pp.MayViewStatus(1)
					CheckBoxViewerStatus3.Checked = pp.MayViewStatus(2)
					CheckBoxViewerStatus4.Checked = pp.MayViewStatus(3)
					CheckBoxViewerStatus5.Checked = pp.MayViewStatus(4)
					CheckBoxViewerStatus6.Checked = pp.MayViewStatus(5)


					gbViewerOptions.BringToFront()
			End Select
			LabelNoSelection.Visible = False
			PanelSelection.Visible = True

		Else
			' With nothing selected, there is nothing to copy, so the button reads "Hinzufügen".
			' CreateUser checks this caption to decide between adding and copying.
			BtnEntfernen.Enabled = False
			BtnHinzufuegenOderKopieren.Text = trans.Late(335, "Hinzufügen")
			PanelSelection.Visible = False
			LabelNoSelection.Visible = True
		End If
		BtnHinzufuegenOderKopieren.Enabled = True

		' The add/copy button is re-enabled first and only blocked if the license recount says so.
		If RolesExceeded() Then
			BtnHinzufuegenOderKopieren.Enabled = False
		End If

		DuringSet = False


	End Sub

	''' <summary>
	''' Counts the list entries per role by their second-column text and compares the counts to the
	''' lic limits. It shows a message and disables OK when a limit is passed. As a side effect, it
	''' rebuilds AllUsers with the names of all real users.
	''' </summary>
	Private Function RolesExceeded() As Boolean
		' The counters start below zero, so the first matching entries only bring a count up to
		' zero. For example, the viewer count reaches 0 after one "Betrachter" entry and 1 after
		' two.
		Const UserLevelAdmin As Integer = -1
		Const UserLevelOthers As Integer = -2
		Const UserLevelViewer As Integer = -1

		Dim adminCount As Integer = UserLevelAdmin
		Dim othersCount As Integer = UserLevelOthers
		Dim viewerCount As Integer = UserLevelViewer

		If AllUsers Is Nothing Then
			AllUsers = New List(Of String)
		Else
			AllUsers.Clear()
		End If

		' Entries that match neither the viewer nor the administrator text count as others.
		For i As Integer = 0 To UserList.Items.Count - 1
			If CInt(UserList.Items(i).Tag) = -1 Then
				AllUsers.Add(UserList.Items(i).Text)
			End If

			If UserList.Items(i).SubItems(1).Text = trans.Late(1103, "Betrachter") Then
				viewerCount += 1
			ElseIf UserList.Items(i).SubItems(1).Text = trans.Late(1106, "Administrator") Then
				adminCount += 1
			Else
				othersCount += 1
			End If
		Next

		' OK is re-enabled here and stays enabled unless a limit below is strictly exceeded.
		BtnOK.Enabled = True

		Dim UserExceeded As Boolean = False
		Dim ViewerExceeded As Boolean = False

		' A limit of Integer.MaxValue skips the check entirely.
		If lic.getAnzahlUser < Integer.MaxValue Then
			' Reaching the limit only flags it, while going past it also shows the message. For
			' example, with a limit of 3, one admin and three others give 1+3-1 = 3, which flags
			' the limit but shows no message. A fourth "other" gives 4 > 3, so the message
			' appears.
			If (othersCount >= lic.getAnzahlUser Or (adminCount + othersCount - 1) >= lic.getAnzahlUser) Then
				UserExceeded = True
				If (othersCount > lic.getAnzahlUser Or (adminCount + othersCount - 1) > lic.getAnzahlUser) Then 'auf größer ">" geändert
					MsgBox(trans.Late(543, "Anzahl Benutzer überschritten. (Lizenz)"), MsgBoxStyle.Information, trans.Late(544, "Lizenzprüfung"))
					BtnOK.Enabled = False
				End If
			End If
		End If
		If lic.getAnzahlViewer < Integer.MaxValue Then
			If (viewerCount >= lic.getAnzahlViewer) Then
				ViewerExceeded = True
				If (viewerCount > lic.getAnzahlViewer) Then 'auf größer ">" geändert
					MsgBox(trans.Late(545, "Anzahl Betrachter überschritten. (Lizenz)"), MsgBoxStyle.Information, trans.Late(544, "Lizenzprüfung"))
					BtnOK.Enabled = False
				End If
			End If
		End If

		' The result is True only when both the user limit and the viewer limit are reached.
		If UserExceeded Then
			Return ViewerExceeded
		Else
			Return False
		End If
	End Function

	''' <summary>
	''' Stores a group change for a real user only when it differs from the stored group.
	''' DisplayUser sets cbGroup itself, which raises this event again; the comparison then finds no
	''' difference and the loop stops there.
	''' </summary>
	Private Sub ComboBoxGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbGroup.SelectedIndexChanged
		If UserList.SelectedItems.Count > 0 Then
			Dim sel As ListViewItem = UserList.SelectedItems(0)

			Dim username As String
			Dim usergroup As UserGroup

			If (CInt(sel.Tag) = -1) Then
				username = sel.Text
				usergroup = CType(cbGroup.SelectedIndex, UserGroup)

				' After the group is stored, the entry is redisplayed so the matching options
				' panel comes to the front.
				If CType(TempConfig.AsInteger(ConfigItem.UserGroup, username), UserGroup) <> usergroup Then
					TempConfig.AsInteger(ConfigItem.UserGroup, username) = usergroup
					DisplayUser(UserList, Nothing)
				End If
			Else
				' Do nothing ... se default value ...
			End If
		End If
	End Sub

	''' <summary>
	''' Fills the language combo with the lower-cased base names of the files matching "??.txt" in
	''' the common application data folder.
	''' </summary>
	Private Sub PopulateLanguageSelectList()
		cbSprache.Items.Clear()
		Dim strFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData).ToString
		Dim strDirectory As String = strFolder + "\BraleVo\FastFinder"
		Dim arrFiles As String() = IO.Directory.GetFiles(strDirectory, "??.txt")
		Dim f As String
		For Each f In arrFiles
			cbSprache.Items.Add(IO.Path.GetFileNameWithoutExtension(f).ToLower)
		Next

	End Sub

	''' <summary>
	''' Switches the selected entry between following the group default and holding its own
	''' permission object. It first saves the current controls through the matching Set method.
	''' </summary>
	Private Sub CBStandardBeibehalten_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBStandardBeibehalten.CheckedChanged
		Dim username As String = tbUsername.Text


		Dim what As ConfigItem
		Select Case CType(cbGroup.SelectedIndex, UserGroup)
			Case UserGroup.Anwender
				what = ConfigItem.AnwenderPermissions
				SetAnwenderPermissions()
			Case UserGroup.Pruefer
				what = ConfigItem.PrueferPermissions
				SetPrueferPermissions()
			Case UserGroup.Viewer
				what = ConfigItem.ViewerPermissions
				SetViewerPermissions()
			Case UserGroup.Administrator
				' Administrators have no permission item, so 0 makes the code below do nothing.
				what = 0
		End Select

		If what <> 0 Then
			' Xor is True when the stored state already matches the checkbox: set and unchecked,
			' or unset and checked. This is the case when DisplayUser sets the checkbox, so the
			' refresh causes no writes.
			If TempConfig.IsSet(what, username) Xor CBStandardBeibehalten.Checked Then
				' no change required ...

			Else
				If CBStandardBeibehalten.Checked Then
					' Removing the user's own object makes reads fall back to the group default
					' again.
					TempConfig.Unset(what, username)
				Else
					' A new own object starts as a copy of the group default when one is stored.
					' Otherwise it starts from the library default, which is also the case when
					' editing the default entry itself.
					If username <> "" AndAlso TempConfig.IsSet(what, "") Then
						TempConfig.AsObject(what, username) = TempConfig.AsObject(what, "")
					Else
						TempConfig.AsObject(what, username) = TempConfig.DefaultValue(what)
					End If
				End If

				' Redisplay so the enabled state of the options group follows the new state.
				DisplayUser(UserList, Nothing)
			End If
		End If

	End Sub

	''' <summary>
	''' Copies the Anwender controls into the user's own permission object and stores it again. It
	''' writes nothing while the entry follows the group default, and it returns at once while
	''' DisplayUser is filling the controls.
	''' </summary>
	Private Sub SetAnwenderPermissions()
		If DuringSet Then Return

		Dim username As String = tbUsername.Text
		If TempConfig.IsSet(ConfigItem.AnwenderPermissions, username) Then
			Dim ap As AnwenderPermissions = CType(TempConfig.AsObject(ConfigItem.AnwenderPermissions, username), AnwenderPermissions)
			ap.MayDeleteStatus.Item(0) = AnwenderStatus0Perm.Permission
			ap.MayDeleteStatus.Item(1) = AnwenderStatus1Perm.Permission
			ap.MayDeleteStatus.Item(2) = AnwenderStatus2Perm.Permission
			ap.MayDeleteStatus.Item(3) = AnwenderStatus3Perm.Permission
			ap.MayDeleteStatus.Item(4) = AnwenderStatus4Perm.Permission
			ap.MayDeleteStatus.Item(5) = AnwenderStatus5Perm.Permission
			ap.MayKatAll = CBAnwKatALL.Checked
			ap.MayKat = CBAnwMayKat.Checked
			ap.UndoFreigabeAll = CBAnwMayUndoFreigabeAll.Checked
			ap.UndoFreigabe = CBAnwMayUndoFreigabe.Checked
			TempConfig.AsObject(ConfigItem.AnwenderPermissions, username) = ap
		End If

		' Inherit form defaults
	End Sub

	Private Sub AnwenderStatus0Perm_PermissionChanged(ByVal Sender As AnwenderUndPrueferStatusPermissions) Handles AnwenderStatus0Perm.PermissionChanged
		SetAnwenderPermissions()
	End Sub

	Private Sub AnwenderStatus1Perm_PermissionChanged(ByVal Sender As AnwenderUndPrueferStatusPermissions) Handles AnwenderStatus1Perm.PermissionChanged
		SetAnwenderPermissions()
	End Sub

	Private Sub AnwenderStatus2Perm_PermissionChanged(ByVal Sender As AnwenderUndPrueferStatusPermissions) Handles AnwenderStatus2Perm.PermissionChanged
		SetAnwenderPermissions()
	End Sub

	Private Sub AnwenderStatus3Perm_PermissionChanged(ByVal Sender As AnwenderUndPrueferStatusPermissions) Handles AnwenderStatus3Perm.PermissionChanged
		SetAnwenderPermissions()
	End Sub

	Private Sub AnwenderStatus4Perm_PermissionChanged(ByVal Sender As AnwenderUndPrueferStatusPermissions) Handles AnwenderStatus4Perm.PermissionChanged
		SetAnwenderPermissions()
	End Sub

	Private Sub AnwenderStatus5Perm_PermissionChanged(ByVal Sender As AnwenderUndPrueferStatusPermissions) Handles AnwenderStatus5Perm.PermissionChanged
		SetAnwenderPermissions()
	End Sub

	''' <summary>
	''' Keeps the rule that "Kat all" implies "Kat". Clearing this box clears "all", whose handler
	''' then finds this box already unchecked, so the chain ends.
	''' </summary>
	Private Sub CBAnwMayKat_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBAnwMayKat.CheckedChanged
		If Not CBAnwMayKat.Checked Then
			CBAnwKatALL.Checked = False
		End If
		SetAnwenderPermissions()
	End Sub

	Private Sub CBAnwKatALL_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBAnwKatALL.CheckedChanged
		' The reverse of the rule above: setting "all" also sets the single permission.
		If CBAnwKatALL.Checked Then
			CBAnwMayKat.Checked = True
		End If
		SetAnwenderPermissions()
	End Sub

	Private Sub CBAnwMayUndoFreigabe_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBAnwMayUndoFreigabe.CheckedChanged
		' The same implication rule for UndoFreigabe and UndoFreigabeAll.
		If Not CBAnwMayUndoFreigabe.Checked Then
			CBAnwMayUndoFreigabeAll.Checked = False
		End If
		SetAnwenderPermissions()
	End Sub

	Private Sub CBAnwMayUndoFreigabeAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBAnwMayUndoFreigabeAll.CheckedChanged
		If CBAnwMayUndoFreigabeAll.Checked Then
			CBAnwMayUndoFreigabe.Checked = True
		End If
		SetAnwenderPermissions()
	End Sub

	''' <summary>
	''' Same pattern as SetAnwenderPermissions for the Pruefer controls. It only writes while the
	''' user holds an own PrueferPermissions object.
	''' </summary>
	Private Sub SetPrueferPermissions()
		If DuringSet Then Return

		Dim username As String = tbUsername.Text
		If TempConfig.IsSet(ConfigItem.PrueferPermissions, username) Then
			Dim pp As PrueferPermissions = CType(TempConfig.AsObject(ConfigItem.PrueferPermissions, username), PrueferPermissions)
			pp.MayDeleteStatus.Item(0) = PrueferStatus0Perm.Permission
			pp.MayDeleteStatus.Item(1) = PrueferStatus1Perm.Permission
			pp.MayDeleteStatus.Item(2) = PrueferStatus2Perm.Permission
			pp.MayDeleteStatus.Item(3) = PrueferStatus3Perm.Permission
			pp.MayDeleteStatus.Item(4) = PrueferStatus4Perm.Permission
			pp.MayDeleteStatus.Item(5) = PrueferStatus5Perm.Permission

			pp.MayKat = CBPruefMayKat.Checked
			pp.MayUndoFreigabe = CBPruefMayUndoFreigabe.Checked

			TempConfig.AsObject(ConfigItem.PrueferPermissions, username) = pp
		End If
	End Sub

	Private Sub PrueferStatus5Perm_PermissionChanged(ByVal Sender As AnwenderUndPrueferStatusPermissions) Handles PrueferStatus5Perm.PermissionChanged
		SetPrueferPermissions()
	End Sub

	Private Sub PrueferStatus4Perm_PermissionChanged(ByVal Sender As AnwenderUndPrueferStatusPermissions) Handles PrueferStatus4Perm.PermissionChanged
		SetPrueferPermissions()
	End Sub

	Private Sub PrueferStatus3Perm_PermissionChanged(ByVal Sender As AnwenderUndPrueferStatusPermissions) Handles PrueferStatus3Perm.PermissionChanged
		SetPrueferPermissions()
	End Sub

	Private Sub PrueferStatus2Perm_PermissionChanged(ByVal Sender As AnwenderUndPrueferStatusPermissions) Handles PrueferStatus2Perm.PermissionChanged
		SetPrueferPermissions()
	End Sub

	Private Sub PrueferStatus1Perm_PermissionChanged(ByVal Sender As AnwenderUndPrueferStatusPermissions) Handles PrueferStatus1Perm.PermissionChanged
		SetPrueferPermissions()
	End Sub

	Private Sub PrueferStatus0Perm_PermissionChanged(ByVal Sender As AnwenderUndPrueferStatusPermissions) Handles PrueferStatus0Perm.PermissionChanged
		SetPrueferPermissions()
	End Sub

	Private Sub CBPruefMayKat_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBPruefMayKat.CheckedChanged
		' See PrueferStatus0Perm_PermissionChanged
		SetPrueferPermissions()
	End Sub

	Private Sub CBPruefMayUndoFreigabe_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBPruefMayUndoFreigabe.CheckedChanged
		SetPrueferPermissions()
	End Sub

	''' <summary>
	''' Same pattern for viewers: checkbox N is written to MayViewStatus(N-1).
	''' </summary>
	Private Sub SetViewerPermissions()
		If DuringSet Then Return

		Dim username As String = tbUsername.Text
		If TempConfig.IsSet(ConfigItem.ViewerPermissions, username) Then
			Dim vp As ViewerPermissions = CType(TempConfig.AsObject(ConfigItem.ViewerPermissions, username), ViewerPermissions)
			vp.MayViewStatus(0) = CheckBoxViewerStatus1.Checked
			vp.MayViewStatus(1) = CheckBoxViewerStatus2.Checked
			vp.MayViewStatus(2) = CheckBoxViewerStatus3.Checked
			vp.MayViewStatus(3) = CheckBoxViewerStatus4.Checked
			vp.MayViewStatus(4) = CheckBoxViewerStatus5.Checked
			vp.MayViewStatus(5) = CheckBoxViewerStatus6.Checked
			TempConfig.AsObject(ConfigItem.ViewerPermissions, username) = vp
		End If
	End Sub


	Private Sub CheckBoxViewerStatus1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxViewerStatus1.CheckedChanged
		SetViewerPermissions()
	End Sub

	Private Sub CheckBoxViewerStatus2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxViewerStatus2.CheckedChanged
		SetViewerPermissions()
	End Sub

	Private Sub CheckBoxViewerStatus3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxViewerStatus3.CheckedChanged
		SetViewerPermissions()
	End Sub

	Private Sub CheckBoxViewerStatus4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxViewerStatus4.CheckedChanged
		SetViewerPermissions()
	End Sub

	Private Sub CheckBoxViewerStatus5_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxViewerStatus5.CheckedChanged
		SetViewerPermissions()
	End Sub

	Private Sub CheckBoxViewerStatus6_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxViewerStatus6.CheckedChanged
		SetViewerPermissions()
	End Sub

	Private Sub TextBoxAlias_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbAlias.TextChanged
		If DuringSet Then Return
		Dim username As String = tbUsername.Text
		' A default entry has a blank name, so nothing is stored for it.
		If username.Length > 0 Then
			TempConfig.AsString(ConfigItem.AnwenderAlias, username) = tbAlias.Text
		End If
	End Sub
	Private Sub TBEMail_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbEMail.TextChanged
		If DuringSet Then Return
		Dim username As String = tbUsername.Text
		If username.Length > 0 Then
			TempConfig.AsString(ConfigItem.UserEmail, username) = tbEMail.Text
		End If
	End Sub

	''' <summary>
	''' Opens the add dialog, prefilled with a domain prefix. RolesExceeded runs first, both to
	''' block adding at the limit and to refresh AllUsers, which the loop below reads.
	''' </summary>
	Private Sub BtnHinzufuegen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnHinzufuegenOderKopieren.Click
		If RolesExceeded() Then Return

		' The starting domain is the part of the server name before the first backslash.
		Dim DefaultDom As String = _dlm.ServerName.Split("\"c)(0)

		Dim Domains As New ArrayList
		For Each user As String In AllUsers
			Dim Pos As Integer = user.LastIndexOf("\")
			If Pos >= 0 Then
				Dim Domain As String = user.Substring(0, Pos)
				If Not Domains.Contains(Domain) Then
					Domains.Add(Domain)
				End If
				DefaultDom = Domain
			End If
		Next

		Dim aUF As New AddUserForm With {.Domains = Domains, _
			.UserName = DefaultDom & "\"}
		Dim AUFRes As System.Windows.Forms.DialogResult = aUF.Execute(_dlm, TempConfig) ' AUFRes stores the result of the Addform Dialog. If the result is "OK", then the new user is added.
		If AUFRes = Windows.Forms.DialogResult.OK Then
			Dim newUser As String = aUF.UserName
			' A name counts as taken only if it is in the list and also has a stored group.
			If AllUsers.Contains(newUser) AndAlso TempConfig.IsSet(ConfigItem.UserGroup, newUser) Then
				MsgBox(String.Format(trans.Late(547, "Es existiert bereits ein Benutzer mit dem Name '{0}'."), newUser), MsgBoxStyle.Critical, trans.Late(548, "Benutzer bereits vorhanden"))
			Else
				CreateUser(newUser, False)
			End If
		End If
	End Sub

	''' <summary>
	''' Creates the config entries and the list item for user N. It starts with the default group,
	''' then copies from the selected entry when the button is in copy mode. Selecting the new item
	''' raises SelectedIndexChanged, which shows the new user.
	''' </summary>
	Private Sub CreateUser(ByVal N As String, Optional ByVal setUserGroup As Boolean = False)
		TempConfig.AsInteger(ConfigItem.UserGroup, N) = CInt(TempConfig.DefaultValue(ConfigItem.UserGroup))
		' The caption is "Kopieren" only while an entry is selected, as set by DisplayUser, so
		' SelectedItems(0) exists here.
		If BtnHinzufuegenOderKopieren.Text.Equals(trans.Late(39, "Kopieren")) Then
			Dim li As ListViewItem = UserList.SelectedItems.Item(0)
			If CInt(li.Tag) = -1 Then
				Dim DefaultUsername As String = li.Text
				' Copies every item set for the source user, including its group, which overwrites
				' the default set above. The e-mail, the alias and VersionB_Kopiert are not
				' copied.
				For Each opt As ConfigItem In [Enum].GetValues(GetType(ConfigItem))
					If TempConfig.IsSet(opt, DefaultUsername) Then
						If Not opt = ConfigItem.UserEmail And Not opt = ConfigItem.AnwenderAlias And Not opt = ConfigItem.VersionB_Kopiert Then 'Fall UserEMail wird aktuell nicht kopiert
							TempConfig.AsObject(opt, N) = TempConfig.AsObject(opt, DefaultUsername)
						End If
					End If
				Next
			Else
				' Copying a default entry only takes over its group, so the new user then follows
				' that group's defaults.
				TempConfig.AsInteger(ConfigItem.UserGroup, N) = CType(li.Tag, UserGroup)
			End If

		End If
		' setUserGroup forces Administrator, whatever was copied before.
		If setUserGroup Then
			TempConfig.AsInteger(ConfigItem.UserGroup, N) = UserGroup.Administrator
		End If
		Dim add As ListViewItem = UserList.Items.Add(N)
		ShowUsersGroupFromConfig(add, N)
		add.Selected = True
	End Sub

	Private Sub BtnEntfernen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEntfernen.Click
		If UserList.SelectedItems.Count > 0 Then
			Dim li As ListViewItem = UserList.SelectedItems(0)
			' Only real users can be removed; default entries are left alone.
			If CInt(li.Tag) = -1 Then
				Dim res As MsgBoxResult = MsgBox(String.Format(trans.Late(549, "Benutzer '{0}' unwiederruflich löschen?"), li.Text), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, trans.Late(550, "Bestätigen"))
				If res <> MsgBoxResult.Yes Then Return

				' Every config item stored under the name is unset before the list item goes, so
				' no per-user values remain in TempConfig.
				For Each opt As ConfigItem In [Enum].GetValues(GetType(ConfigItem))
					If TempConfig.IsSet(opt, li.Text) Then
						TempConfig.Unset(opt, li.Text)
					End If
				Next
				UserList.Items.Remove(li)
			End If
		End If
	End Sub

	''' <summary>
	''' Any change to TempConfig re-enables OK, even one that RolesExceeded had disabled.
	''' </summary>
	Private Sub TempConfig_ValueChanged(ByVal Sender As ConfigClass, ByVal which As FastFinderCommons.Configuration.ConfigItem) Handles TempConfig.ValueChanged
		BtnOK.Enabled = True
	End Sub
End Class
