' Shows the configuration dialog over a temporary copy of the settings and, when it closes with
' OK, applies database user changes on the SQL server and saves the copy. Execute loads
' TempConfig, checks the stored database version and binds each control through an Assign… helper.
' Each helper puts the control's ConfigItem (or item and value) in its Tag and attaches a change
' handler that writes edits back into TempConfig. All handlers do nothing while DuringInit is
' True. After a licence check the dialog runs modally, then the users collected in
' UpdateDatabaseUsers are granted or removed roles through _dlm before TempConfig.Save.
Imports FastFinderCommons
Imports FastFinderCommons.Configuration

Imports CSUtils


Partial Public Class ConfigForm
    Inherits Form

    ''' <summary>
    ''' Entry point of the dialog: nothing is shown when the database version does not match, and
    ''' nothing is saved unless the licence is valid and the dialog closes with OK.
    ''' </summary>
    Public Sub Execute(ByVal pdlm As DLM)

        ' Kept for the SQL commands in UpdateDBUser and RemoveDBUser and for the final Save.
        _dlm = pdlm

        Me.Height = 574

        TempConfig.Load(Nothing)
        If TempConfig.AsInteger(ConfigItem.DB, Nothing) <> CInt(Split(FastFinderCommons.Configuration.FFCVersion, ".")(2)) Then
            MsgBox(trans.Late(1108, "Die Konfigration der Datenbank ist veraltet. Daher wird das Programm beendet!"))
        Else
            ' Every status label reads the same uncommitted TempConfig, so edits made in the
            ' dialog show in them before anything is saved.
            For Each sl As StatusLabel In New StatusLabel() {AnwenderStatus0Perm.StatusLabel2, AnwenderStatus1Perm.StatusLabel2, AnwenderStatus2Perm.StatusLabel2, AnwenderStatus3Perm.StatusLabel2, AnwenderStatus4Perm.StatusLabel2, AnwenderStatus5Perm.StatusLabel2, PrueferStatus0Perm.StatusLabel2, PrueferStatus1Perm.StatusLabel2, PrueferStatus2Perm.StatusLabel2, PrueferStatus3Perm.StatusLabel2, PrueferStatus4Perm.StatusLabel2, PrueferStatus5Perm.StatusLabel2, lbb1, lbb2, lbb3, lbb4, lbb5, lbb6}
                sl.Config = TempConfig
            Next

            BtnOK.Enabled = False
            ' Must be True before the Assign calls, because setting one radio button's Checked
            ' unchecks its already bound siblings and fires their handlers, which would otherwise
            ' write into TempConfig.
            DuringInit = True

            PopulateUserList()
            PopulateLanguageSelectList()

            AssignTextBox(TextBoxDokuBez, ConfigItem.MwSt1)
            AssignTextBox(TextBoxArtikelNr, ConfigItem.MwSt2)
            AssignTextBox(tbUserFld01, ConfigItem.UserFld01)
            AssignTextBox(tbUserFld02, ConfigItem.UserFld02)
            AssignTextBox(tbUserFld03, ConfigItem.UserFld03)
            AssignTextBox(tbUserFld04, ConfigItem.UserFld04)
            AssignTextBox(tbUserFld05, ConfigItem.UserFld05)
            AssignTextBox(tbUserFld06, ConfigItem.UserFld06)
            AssignTextBox(tbUserFld07, ConfigItem.UserFld07)
            AssignTextBox(tbUserFld08, ConfigItem.UserFld08)
            AssignTextBox(tbUserFld09, ConfigItem.UserFld09)
            AssignTextBox(tbUserFld10, ConfigItem.UserFld10)
            AssignTextBox(TextBoxProjekt, ConfigItem.ProjektBez)
            AssignTextBox(TextBoxThema, ConfigItem.TitelBez)
            AssignTextBox(TextBoxTitel, ConfigItem.NameBez)
            AssignTextBox(TextBoxManager, ConfigItem.Manager)
            AssignTextBox(TextBoxFirma, ConfigItem.Company)
            AssignTextBox(TextBoxKommentar, ConfigItem.CategDescr)
            AssignTextBox(TextBoxKategorie, ConfigItem.Categories)
            AssignTextBox(TextBoxMaterial, ConfigItem.Material)
            AssignTextBox(TextBoxAuthor, ConfigItem.Author)

            AssignCheckBox(cbST1, ConfigItem.UseST1)
            AssignTextBox(tbST1Name, ConfigItem.ST1Name)
            AssignTextBox(tbST1Path, ConfigItem.ST1Path)
            AssignCheckBox(cbST2, ConfigItem.UseST2)
            AssignTextBox(tbST2Name, ConfigItem.ST2Name)
            AssignTextBox(tbST2Path, ConfigItem.ST2Path)
            AssignCheckBox(cbST3, ConfigItem.UseST3)
            AssignTextBox(tbST3Name, ConfigItem.ST3Name)
            AssignTextBox(tbST3Path, ConfigItem.ST3Path)

            ' The list titles combine a translated prefix with the field's user-friendly name, so
            ' a renamed field shows its new name.
            AssignStringList(gbSchluesselwoerterList, ConfigItem.Keywords, trans.Late(495, "Liste der ") & TempConfig.UserFriendlyName(DLM.FieldIDs.Keywords))
            AssignStringList(gbKategorieList, ConfigItem.Category, trans.Late(495, "Liste der ") & TempConfig.UserFriendlyName(DLM.FieldIDs.Category))
            ' DirDialog True makes the watched folders a single ";"-separated string instead of an
            ' object array; see AssignStringList and StringList_Changed.
            AssignStringList(gbWatchFolder, ConfigItem.WatchFolder, trans.Late(500, "Überwachte Verzeichnisse"), True)

            AssignCheckBox(cbDraftAutomatischAktualisieren, ConfigItem.AutoRefreshDraft)
            AssignCheckBox(cbAuchSEStatiSetzen, ConfigItem.AutoSetSEStatus)
            AssignCheckBox(SetWriteProtectIfSEStatusIsSet, ConfigItem.SetWriteProtectIfSEStatusIsSet)
            AssignCheckBox(cbPflichtfeld, ConfigItem.Prüfer0erlaubt)
            AssignCheckBox(cbShowSEDocumentsInAdditionalFiles, ConfigItem.ShowSEDocumentsInAdditionalFiles)
            AssignCheckBox(cbFillEmptyDokuBez, ConfigItem.FillEmptyDokuBez)

            AssignCheckBox(cbUseGlobalDokColumns, ConfigItem.UseGlobalDokColumns)

            AssignCheckBox(cbDateinamenAssiUeberAlleTypen, ConfigItem.DNAssiUeberalle)
            AssignCheckBox(cbDateinamenAssiUeberSondertabellen, ConfigItem.DNAssiUeberSondertabellen)

            AssignCheckBox(cbUseDateinamenAssi, ConfigItem.UseLfdNr)

            AssignCheckBox(cbUseSSL, ConfigItem.SMTPUseSSL)
            AssignTextBox(EmailAbsender, ConfigItem.SMTPSender)
            AssignTextBox(smtpServer, ConfigItem.SMTPServer)
            AssignTextBox(smtpUser, ConfigItem.SMTPUsername)
            AssignTextBox(smtpPasswort, ConfigItem.SMTPPasswort)

            AssignTextBox(tbRevBaseIndex, ConfigItem.RevBaseIndex)
            AssignTextBox(tbRevTrennZchn, ConfigItem.RevTrennZchn)
            AssignCheckBox(cbNeueRevision, ConfigItem.NeueRevision)
            AssignCheckBox(cbAssiForName, ConfigItem.AssiForRevName)
            AssignCheckBox(cbRevResetArtikelNr, ConfigItem.RevResetArtikelNr)
            AssignCheckBox(cbUseBenRev, ConfigItem.UseBenRev)
            AssignTextBox(tbRevBezPrefix, ConfigItem.RevBezPrefix)
            AssignTextBox(tbRevBezPostfix, ConfigItem.RevBezPostfix)
            AssignTextBox(tbRevDatumPrefix, ConfigItem.RevDatumPrefix)
            AssignTextBox(tbRevDatumPostfix, ConfigItem.RevDatumPostfix)
            AssignTextBox(tbRevNamePrefix, ConfigItem.RevNamePrefix)
            AssignTextBox(tbRevNamePostfix, ConfigItem.RevNamePostfix)
            AssignTextBox(tbRevTextPrefix, ConfigItem.RevTextPrefix)
            AssignTextBox(tbRevTextPostfix, ConfigItem.RevTextPostfix)
            AssignNumericalUpDown(NUPDTextLength, ConfigItem.TextLÄnge)
            ' The three buttons share OlderRevDisplay, and each is checked only when the stored
            ' integer equals its own value (0 hide, 1 normal, 2 dimmed); a stored value such as 5
            ' leaves all three unchecked.
            AssignRadioButton(rbOlderRevisionsHide, ConfigItem.OlderRevDisplay, 0)
            AssignRadioButton(rbOlderRevisionsShowDimmed, ConfigItem.OlderRevDisplay, 2)
            AssignRadioButton(rbOlderRevisionsShowNormal, ConfigItem.OlderRevDisplay, 1)
            AssignCheckBox(cbUseForDraft, ConfigItem.UseRevBezForDraft)

            ' Same pattern for LfdNrBy with values 0 to 3, one per button.
            AssignRadioButton(rbLfdNr, ConfigItem.LfdNrBy, 0)
            AssignRadioButton(rbDatum, ConfigItem.LfdNrBy, 1)
            AssignRadioButton(rbTime, ConfigItem.LfdNrBy, 2)
            AssignRadioButton(rbProperties, ConfigItem.LfdNrBy, 3)

            ' The Maximum must be raised before AssignLong, because setting NumericUpDown.Value
            ' above Maximum (100 by default) throws ArgumentOutOfRangeException.
            LfdNr.Maximum = CDec(Long.MaxValue)
            AssignLong(LfdNr, ConfigItem.LfdNr)
            LfdNrAsm.Maximum = CDec(Long.MaxValue)
            AssignLong(LfdNrAsm, ConfigItem.LfdNrAsm)
            LfdNrDft.Maximum = CDec(Long.MaxValue)
            AssignLong(LfdNrDft, ConfigItem.LfdNrDft)
            LfdNrPar.Maximum = CDec(Long.MaxValue)
            AssignLong(LfdNrPar, ConfigItem.LfdNrPar)
            LfdNrPsm.Maximum = CDec(Long.MaxValue)
            AssignLong(LfdNrPsm, ConfigItem.LfdNrPsm)
            LfdNrPwd.Maximum = CDec(Long.MaxValue)
            AssignLong(LfdNrPwd, ConfigItem.LfdNrPwd)
            ' From here on, changes to any bound control are written to TempConfig.
            DuringInit = False

            ' Cleared before the dialog opens, so only users touched in this session are sent to
            ' the server afterwards.
            UpdateDatabaseUsers.Clear()
            If GetLicence() Then
                BtnHinzufuegenOderKopieren.Enabled = True
                ' Once RolesExceeded reports True, no further user can be added or copied,
                ' although existing ones can still be edited.
                If RolesExceeded() Then
                    BtnHinzufuegenOderKopieren.Enabled = False
                End If
                If ShowDialog() = DialogResult.OK Then
                    ' Role changes run before Save, so the server is updated even when the file
                    ' save later fails.
                    If UpdateDatabaseUsers.Count > 0 Then
                        Cursor = Cursors.WaitCursor
                        Try
                            For Each usr As String In UpdateDatabaseUsers
                                Dim ntDomain As String = Environment.UserDomainName
                                ' A user that still has a UserGroup entry gets its roles updated;
                                ' a user whose entry was unset is dropped from the database.
                                If TempConfig.IsSet(ConfigItem.UserGroup, usr) Then
                                    UpdateDBUser(usr, CType(TempConfig.AsInteger(ConfigItem.UserGroup, usr), UserGroup))
                                Else
                                    RemoveDBUser(usr)
                                End If
                            Next
                        Catch ex As Exception
                            ' One failing user stops the loop for the remaining users, but
                            ' execution continues to Save.
                            ExceptionBoxForm.ExceptionBox(trans.Late(537, "Fehler beim Anpassen der Benutzerberechtigungen."), ex)
                        Finally
                            Cursor = Cursors.Default
                        End Try
                    End If
                    TempConfig.Save(_dlm)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns True when the licence stored in TempConfig verifies, or when the user picks a
    ''' licence file that verifies; it sets the lic and licIsInValid fields as it goes.
    ''' </summary>
    Private Function GetLicence() As Boolean

        Dim strLic As String = CStr(TempConfig.AsObject(ConfigItem.FFLic, ""))
        lic = New FastFinderCommons.Licence(strLic, True)
        ' VerifyLicence returns a non-empty string when there is a problem, so an empty result
        ' means valid.
        licIsInValid = (lic.VerifyLicence(0).Length > 0)
        If licIsInValid Then
            Dim ofile As New OpenFileDialog
            ofile.Reset()
            ofile.Filter = trans.Late(60, "Lizenz") & " (*.xml;*.lic)|*.xml;*.lic"
            ofile.FileName = "FFlic.xml"
            ofile.Multiselect = False
            ofile.Title = trans.Late(1112, "Bitte die Lizenzdatei auswählen")
            If ofile.ShowDialog() = DialogResult.OK Then
                lic = New FastFinderCommons.Licence(ofile.FileName)
                licIsInValid = (lic.VerifyLicence(0).Length > 0)
                If Not licIsInValid Then
                    ' The licence goes into TempConfig as XML and is persisted only if the dialog
                    ' later ends with OK and Save runs.
                    TempConfig.AsObject(ConfigItem.FFLic, Nothing) = lic.GetXMLRepresentation
                End If
            End If
        End If

        If licIsInValid Then
            MsgBox(trans.Late(20, "Keine Lizenz"), MsgBoxStyle.Information, trans.Late(544, "Lizenzprüfung"))
        End If

        Return Not licIsInValid

    End Function

    ''' <summary>
    ''' Makes sure UserName exists as a database user for the login of the same name, then sets
    ''' membership so that only the roles of Group remain. Autor, Prüfer and Leser map to database
    ''' roles; every other group value decides membership in the server role sysadmin.
    ''' </summary>
    Private Sub UpdateDBUser(ByVal UserName As String, ByVal Group As UserGroup)

        Dim Login As String = UserName
        Dim DBG As String = UserName

        Try
            ' Closing brackets are doubled inside the bracketed identifier: the name "a]b" becomes
            ' "[a]]b]".
            Dim ss As String = "CREATE USER [" & Replace(DBG, "]", "]]") & "] FOR LOGIN [" & Replace(Login, "]", "]]") & "]"
            _dlm.SQLExecute(ss, 1, "DLM_SE", Nothing)
        Catch ex As SqlClient.SqlException
            Select Case ex.Number
                ' Errors 15063 and 15023 are passed over silently so that role assignment still
                ' runs; any other SQL error is shown and role assignment runs as well.
                Case 15063, 15023
                    ' Keine Benutzergruppen verknüpfen
                    If ex.Number = 15063 Then
                        ' With "dbo" as the database user name, the database role steps below are
                        ' skipped and only sysadmin membership is handled.
                        DBG = "dbo"
                    End If
                Case Else
                    ExceptionBoxForm.ExceptionBox("DB.User.Add", ex)
            End Select
        End Try

        ' Rechte anpassen
        Try
            ' Distinct keeps enum members that share a numeric value from being processed twice.
            For Each g As UserGroup In [Enum].GetValues(GetType(UserGroup)).Cast(Of UserGroup).Distinct
                Dim RoleName As String = Nothing
                Select Case g
                    Case UserGroup.Autor
                        RoleName = "DLM_SldEdgeUsers"
                    Case UserGroup.Prüfer
                        RoleName = "DLM_SldEdgePruefer"
                    Case UserGroup.Leser
                        RoleName = "DLM_SldEdgeViewers"
                    ' The group is not one of the three mapped to database roles, so RoleName
                    ' stays Nothing and only sysadmin membership changes: it is added when this is
                    ' the chosen group and dropped otherwise.
                    Case Else
                        If g = Group Then
                            _dlm.SQLExecute("sp_addsrvrolemember '" & Replace(Login, "'", "''") & "', 'sysadmin'", 1, "DLM_SE", Nothing)
                        Else
                            ' A login ending with the current user's name, as "DOMAIN\name" does
                            ' for "name", counts as oneself and is removed from sysadmin only
                            ' after confirmation.
                            If Login.ToLower.EndsWith(_dlm.UserName.ToLower) Then
                                If MsgBox(trans.Late(538, "Wollen Sie sich selber aus der Gruppe der Administratoren entfernen ?"), MsgBoxStyle.YesNo, trans.Late(539, "Achtung Vorsicht")) = MsgBoxResult.Yes Then
                                    _dlm.SQLExecute("sp_dropsrvrolemember '" & Replace(Login, "'", "''") & "', 'sysadmin'", 1, "DLM_SE", Nothing)
                                End If
                            Else
                                _dlm.SQLExecute("sp_dropsrvrolemember '" & Replace(Login, "'", "''") & "', 'sysadmin'", 1, "DLM_SE", Nothing)
                            End If
                        End If
                End Select

                If Not DBG.Equals("dbo") Then
                    If RoleName IsNot Nothing Then
                        If g = Group Then
                            ' Example: with Group = Leser the user is added to DLM_SldEdgeViewers
                            ' and dropped from DLM_SldEdgeUsers and DLM_SldEdgePruefer. Single
                            ' quotes in the name are doubled for the string literal.
                            _dlm.SQLExecute("sp_addrolemember '" & RoleName & "', '" & Replace(DBG, "'", "''") & "'", 1, "DLM_SE", Nothing)
                        Else
                            _dlm.SQLExecute("sp_droprolemember '" & RoleName & "', '" & Replace(DBG, "'", "''") & "'", 1, "DLM_SE", Nothing)
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            ' The first failing command ends the loop, so the groups after it keep their previous
            ' membership.
            ExceptionBoxForm.ExceptionBox("DB.rolemember.add " & UserName, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Drops the database user and then the server login of the same name, after a confirmation
    ''' when the name matches the current user.
    ''' </summary>
    Private Sub RemoveDBUser(ByVal UserName As String)

        If UserName.ToLower.EndsWith(_dlm.UserName.ToLower) Then
            If MsgBoxResult.Yes <> MsgBox(trans.Late(540, "Wollen Sie sich selber entfernen ?"), MsgBoxStyle.YesNo, trans.Late(539, "Achtung Vorsicht")) Then
                ' A "No" leaves both the database user and the login in place.
                Return
            End If
        End If

        Dim Login As String = UserName
        Dim DBG As String = UserName

        Try
            Dim ss As String = "DROP USER [" & Replace(DBG, "]", "]]") & "]"
            _dlm.SQLExecute(ss, 1, "DLM_SE", Nothing)
        Catch ex As SqlClient.SqlException
            ExceptionBoxForm.ExceptionBox("DB.User.DROP", ex)
            ' The login is dropped only after the database user has been dropped successfully.
            Exit Sub
        End Try

        Try
            Dim ss As String = "DROP LOGIN [" & Replace(Login, "]", "]]") & "]"
            _dlm.SQLExecute(ss, 1, "DLM_SE", Nothing)
        Catch ex As SqlClient.SqlException
            ExceptionBoxForm.ExceptionBox("DB.LOGIN.DROP", ex)
        End Try

    End Sub

#Region "StringList"

    ''' <summary>
    ''' assigns the content of the given list
    ''' </summary>
    ''' <param name="List">the edit box</param>
    Private Sub AssignStringList(ByVal List As StringListEditControl, ByVal CI As ConfigItem, ByVal Title As String, Optional ByVal DirDialog As Boolean = False)

        ' Directory lists are stored as one ";"-joined string, while other lists are stored as an
        ' object that is cast to IEnumerable.
        If DirDialog Then
            Dim tmp As String = TempConfig.AsString(CI, "")
            ' An empty stored string leaves the control's items unchanged instead of setting a
            ' list with one empty entry.
            If tmp.Length > 0 Then
                Dim items() As String = tmp.Split(New Char() {";"c})
                List.Items = items
            End If
        Else
            List.Items = CType(TempConfig.AsObject(CI, ""), IEnumerable)
        End If
        ' The Tag carries the ConfigItem so that the shared StringList_Changed handler knows which
        ' setting to write.
        List.Tag = CI
        List.setup(TempConfig, trans, Title, DirDialog)

        AddHandler List.ItemsChanged, AddressOf StringList_Changed

    End Sub

    ''' <summary>
    ''' Writes the control's current items back under the ConfigItem held in its Tag.
    ''' </summary>
    Private Sub StringList_Changed(ByVal Sender As FFprep.StringListEditControl)
        If DuringInit Then Exit Sub

        Dim CI As ConfigItem = CType(Sender.Tag, ConfigItem)

        Dim al As New ArrayList(Sender.Items)

        ' Example: items {" C:\a ", "", "D:\b"} are trimmed, the empty one is dropped, and
        ' "C:\a;D:\b" is stored.
        If CI = ConfigItem.WatchFolder Then
            Dim re As String = ""
            For Each v As String In al
                v = v.Trim
                If v.Length > 0 Then
                    If re.Length > 0 Then
                        re &= ";"
                    End If
                    re &= v
                End If
            Next
            TempConfig.AsString(CI, "") = re
        Else
            ' Other lists are stored as a String array, not as the ArrayList.
            TempConfig.AsObject(CI, "") = al.ToArray(GetType(String))
        End If

    End Sub

#End Region

#Region "TextBox"

    ''' <summary>
    ''' The text is set before the handler is attached, so the initial assignment writes nothing
    ''' back.
    ''' </summary>
    Private Sub AssignTextBox(ByVal TextBox As TextBox, ByVal CI As ConfigItem)
        TextBox.Text = TempConfig.AsString(CI, "")
        TextBox.Tag = CI
        AddHandler TextBox.TextChanged, AddressOf TextBox_Changed
    End Sub
    Private Sub TextBox_Changed(ByVal Sender As Object, ByVal e As System.EventArgs)
        If DuringInit Then Exit Sub
        Dim TextBox As TextBox = DirectCast(Sender, TextBox)
        ' Text equal to the item's default unsets the entry instead of storing it, so the setting
        ' keeps following the default.
        If TextBox.Text = CStr(TempConfig.DefaultValue(CType(TextBox.Tag, ConfigItem))) Then
            TempConfig.Unset(CType(TextBox.Tag, ConfigItem), "")
        Else
            TempConfig.AsString(CType(TextBox.Tag, ConfigItem), "") = TextBox.Text
        End If
    End Sub

#End Region

#Region "CheckBox"

    Private Sub AssignCheckBox(ByVal CheckBox As CheckBox, ByVal CI As ConfigItem)
        CheckBox.Checked = TempConfig.AsBoolean(CI, "")
        CheckBox.Tag = CI
        AddHandler CheckBox.CheckedChanged, AddressOf CheckBox_Changed
    End Sub
    Private Sub CheckBox_Changed(ByVal Sender As Object, ByVal e As System.EventArgs)
        If DuringInit Then Exit Sub
        Dim CheckBox As CheckBox = DirectCast(Sender, CheckBox)
        Dim CI As ConfigItem = CType(CheckBox.Tag, ConfigItem)
        TempConfig.AsBoolean(CI, "") = CheckBox.Checked
        ' Among the check boxes, only DNAssiUeberalle triggers a follow-up: a call to ZeigeLfdNr.
        If CI = ConfigItem.DNAssiUeberalle Then ZeigeLfdNr()
    End Sub

#End Region

#Region "ComboBox"

    ''' <summary>
    ''' With _global False the value is read and written under the user name in tbUsername;
    ''' otherwise it is read and written under "". The handlers attached match that choice.
    ''' </summary>
    Private Sub AssignComboBox(ByVal ComboBox As ComboBox, ByVal CI As ConfigItem, ByVal _global As Boolean)
        Dim Content As String
        If _global Then
            Content = TempConfig.AsString(CI, "")
        Else
            Content = TempConfig.AsString(CI, tbUsername.Text)
        End If
        If ComboBox.Items.Contains(Content) Then
            ComboBox.SelectedIndex = ComboBox.Items.IndexOf(Content)
        Else
            ' A DropDownList cannot show text that is not among its items, so the stored value is
            ' added as a new item and selected; editable combo boxes just take it as their text.
            If ComboBox.DropDownStyle = ComboBoxStyle.DropDownList Then
                ComboBox.SelectedIndex = ComboBox.Items.Add(Content)
            Else
                ComboBox.Text = Content
            End If
        End If
        ComboBox.Tag = CI
        If _global Then
            AddHandler ComboBox.SelectedIndexChanged, AddressOf ComboBoxG_SelectedIndexChanged
            AddHandler ComboBox.TextChanged, AddressOf ComboBoxG_TextChanged
        Else
            AddHandler ComboBox.SelectedIndexChanged, AddressOf ComboBoxU_SelectedIndexChanged
            AddHandler ComboBox.TextChanged, AddressOf ComboBoxU_TextChanged
        End If
    End Sub
    Private Sub ComboBoxG_TextChanged(ByVal Sender As Object, ByVal e As System.EventArgs)
        If DuringInit Then Exit Sub
        Dim ComboBox As ComboBox = DirectCast(Sender, ComboBox)
        Dim CI As ConfigItem = CType(ComboBox.Tag, ConfigItem)
        TempConfig.AsString(CI, "") = ComboBox.Text
    End Sub
    Private Sub ComboBoxG_SelectedIndexChanged(ByVal Sender As Object, ByVal e As System.EventArgs)
        If DuringInit Then Exit Sub
        Dim ComboBox As ComboBox = DirectCast(Sender, ComboBox)
        Dim CI As ConfigItem = CType(ComboBox.Tag, ConfigItem)
        TempConfig.AsString(CI, "") = CStr(ComboBox.Items(ComboBox.SelectedIndex))
    End Sub
    Private Sub ComboBoxU_TextChanged(ByVal Sender As Object, ByVal e As System.EventArgs)
        If DuringInit Then Exit Sub
        Dim ComboBox As ComboBox = DirectCast(Sender, ComboBox)
        Dim CI As ConfigItem = CType(ComboBox.Tag, ConfigItem)
        ' The user key is read when the change happens, so the value goes to whichever user
        ' tbUsername shows at that moment.
        TempConfig.AsString(CI, tbUsername.Text) = ComboBox.Text
    End Sub
    Private Sub ComboBoxU_SelectedIndexChanged(ByVal Sender As Object, ByVal e As System.EventArgs)
        If DuringInit Then Exit Sub
        Dim ComboBox As ComboBox = DirectCast(Sender, ComboBox)
        Dim CI As ConfigItem = CType(ComboBox.Tag, ConfigItem)
        TempConfig.AsString(CI, tbUsername.Text) = CStr(ComboBox.Items(ComboBox.SelectedIndex))
    End Sub

#End Region

#Region "RadioButton"

    ''' <summary>
    ''' The Tag pairs the ConfigItem with this button's value, so one handler serves every radio
    ''' button group.
    ''' </summary>
    Private Sub AssignRadioButton(ByVal RadioButton As RadioButton, ByVal CI As ConfigItem, ByVal value As Integer)
        RadioButton.Checked = (TempConfig.AsInteger(CI, "") = value)
        RadioButton.Tag = New DictionaryEntry(CI, value)
        AddHandler RadioButton.CheckedChanged, AddressOf RadioButton_Changed
    End Sub
    Private Sub RadioButton_Changed(ByVal Sender As Object, ByVal e As System.EventArgs)
        If DuringInit Then Exit Sub
        Dim RadioButton As RadioButton = DirectCast(Sender, RadioButton)
        Dim param As DictionaryEntry = CType(RadioButton.Tag, DictionaryEntry)
        Dim CI As ConfigItem = CType(param.Key, ConfigItem)
        Dim value As Integer = CInt(param.Value)
        ' Stores the value paired with the button in its Tag under that button's ConfigItem.
        TempConfig.AsInteger(CI, "") = value
    End Sub

#End Region

#Region "NumericUpDown"

    ''' <summary>
    ''' Assigns the content of the config to the UI object
    ''' </summary>
    ''' <param name="NumericUpDown">the object to use</param>
    ''' <param name="CI">Configuration object</param>
    Private Sub AssignLong(ByVal NumericUpDown As NumericUpDown, ByVal CI As ConfigItem)
        ' The stored value is converted to Long and must lie within the control's Minimum and
        ' Maximum, which is why Execute raises Maximum first.
        NumericUpDown.Value = CLng(TempConfig.AsObject(CI, ""))
        NumericUpDown.Tag = CI
        AddHandler NumericUpDown.ValueChanged, AddressOf Long_Changed
    End Sub
    ''' <summary>
    ''' Handles the changes made at run time and updates the temporary config
    ''' </summary>
    Private Sub Long_Changed(ByVal Sender As Object, ByVal e As System.EventArgs)
        If DuringInit Then Exit Sub
        Dim NumericUpDown As NumericUpDown = DirectCast(Sender, NumericUpDown)
        Dim CI As ConfigItem = CType(NumericUpDown.Tag, ConfigItem)
        ' Written back as Int64, the same type AssignLong reads.
        TempConfig.AsObject(CI, "") = Convert.ToInt64(NumericUpDown.Value)
    End Sub

    ''' <summary>
    ''' Assigns the content of the config to the UI object
    ''' </summary>
    ''' <param name="NumericUpDown">the object to use</param>
    ''' <param name="CI">Configuration object</param>
    Private Sub AssignNumericalUpDown(ByVal NumericUpDown As NumericUpDown, ByVal CI As ConfigItem)
        ' No range is widened here, so the stored integer must already fit the control's designer
        ' limits.
        NumericUpDown.Value = TempConfig.AsInteger(CI, "")
        NumericUpDown.Tag = CI
        AddHandler NumericUpDown.ValueChanged, AddressOf NumericalUpDown_Changed
    End Sub
    ''' <summary>
    ''' Handles the changes made at run time and updates the temporary config
    ''' </summary>
    Private Sub NumericalUpDown_Changed(ByVal Sender As Object, ByVal e As System.EventArgs)
        If DuringInit Then Exit Sub
        Dim NumericUpDown As NumericUpDown = DirectCast(Sender, NumericUpDown)
        Dim CI As ConfigItem = CType(NumericUpDown.Tag, ConfigItem)
        ' Convert.ToInt32 rounds the decimal value and throws OverflowException beyond the Int32
        ' range.
        TempConfig.AsInteger(CI, "") = Convert.ToInt32(NumericUpDown.Value)
    End Sub

#End Region

    ''' <summary>
    ''' Fills UserList with one row for each of the four groups, then one row per configured user.
    ''' When no configured user exists, it creates the current Windows user.
    ''' </summary>
    Private Sub PopulateUserList()

        With UserList

            .BeginUpdate()
            .Items.Clear()

            ' The four group rows always come first, which is why a count of 4 later means no user
            ' rows were added.
            AddDefaultUser(.Items.Add(""), UserGroup.Autor)
            AddDefaultUser(.Items.Add(""), UserGroup.Prüfer)
            AddDefaultUser(.Items.Add(""), UserGroup.Leser)
            AddDefaultUser(.Items.Add(""), UserGroup.Admin)

            Dim users As New ArrayList(TempConfig.LoadedUsers())

            For Each usr As String In users
                If usr.Length > 0 Then
                    ' Only users with a UserGroup entry are listed; empty names are skipped.
                    If TempConfig.IsSet(ConfigItem.UserGroup, usr) Then
                        ShowUsersGroupFromConfig(.Items.Add(""), usr)
                    End If
                End If
            Next

            If UserList.Items.Count = 4 Then
                ' The current user is given as "domain\name" from Environment so that at least one
                ' user appears.
                CreateUser(Environment.UserDomainName & "\" & Environment.UserName, True)
            End If
            ' A width of -1 sizes each column to its longest item.
            ColumnHeader1.Width = -1
            ColumnHeader2.Width = -1
            .EndUpdate()

        End With

    End Sub

    ''' <summary>
    ''' Fills an existing row with the user name and the description of the group stored for that
    ''' user, replacing any earlier sub-items.
    ''' </summary>
    Private Sub ShowUsersGroupFromConfig(ByVal Item As ListViewItem, ByVal UserName As String)

        Dim ug As UserGroup = CType(TempConfig.AsInteger(ConfigItem.UserGroup, UserName), UserGroup)

        Item.SubItems.Clear()
        Item.Text = UserName
        Item.SubItems.Add(TempConfig.UserGroupDescription(ug))
        Item.Tag = -1

    End Sub


End Class
