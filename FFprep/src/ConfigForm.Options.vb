' Reacts to configuration edits and handles a few option controls on the settings form. When a
' setting changes, the change handler queues the user for a database update if a delay or group
' setting was changed. If the setting is tied to a search-engine column, it also rewrites that
' column's label, and for printer-type settings its property ID, in every loaded user's column
' list, with change events switched off while it writes back. Other handlers fill the three
' special-table path boxes from a folder browser and open the file-naming setup dialogs, and the
' properties dialog refreshes the running-number group boxes afterwards. CreateRoles issues SQL
' GRANT statements for every role against every table.
Imports System.Data.Odbc
Imports FastFinderCommons, FastFinderCommons.AppSettings
Imports FastFinderCommons.Configuration

Partial Public Class ConfigForm
    Inherits System.Windows.Forms.Form

#Region "NEU 8.5.3 ohne verwendet? wegen Umlauten aufgeräumt"

    ''' <summary>
    ''' Runs on every setting change. A changed rename delay, or a user's group being set or unset,
    ''' marks the user for a database update. A changed column-backed setting relabels the matching
    ''' column in every loaded user's search-engine column list.
    ''' </summary>
    Private Sub TempConfig_ValueChangedEx(ByVal Sender As ConfigClass, ByVal which As ConfigItem, ByVal UserName As String, ByVal NewValue As Object) Handles TempConfig.ValueChangedEx
        ' NEU V8.1.0
        ' Wenn Mehrbenutzer und SW_TEMP_UMBENENNUNG_DELAY pro Benutzer ausgewertet werden soll, muss irgendwie nach UserName gefragt werden, ey.

        If which = ConfigItem.SW_TEMP_UMBENENNUNG_DELAY OrElse which = ConfigItem.UserGroup Then
            ' Es handelt sich um ein neuen Timeout:
            ' Datenbankfelder StatusBisU<NeuerTimeOutfÜrUser> neu anlegen und setzen!

            If Not UpdateDatabaseUsers.Contains(UserName) Then
                ' UpdateDatabaseUsers holds each name at most once, so repeated changes for the
                ' same user queue a single update. The name is added as passed, even when it is
                ' empty.
                UpdateDatabaseUsers.Add(UserName) 'Datenbankanpassung auslösen
            End If

        End If

        'Spaltenüberschrift ändern! NEU V3.6.2.5
        Dim ftID As DLM.FieldIDs = DLM.FieldIDs.NONE
        ' The two IDs are kept apart. ftID marks columns whose label is translated when the value
        ' is cleared. MDTID marks printer-type columns, which also carry an SEProperty ID. At most
        ' one of them is set per call, and if both stay NONE the column loop below is skipped.
        Dim MDTID As DLM.FieldIDs = DLM.FieldIDs.NONE

        If which = ConfigItem.SW_DND_BILD Then '
            ftID = DLM.FieldIDs.DND_BILD
        ElseIf which = ConfigItem.SW_NOTIZ Then
            ftID = DLM.FieldIDs.NOTIZ
        ElseIf which = ConfigItem.SW_GOTOLINK Then
            ftID = DLM.FieldIDs.GOTOLINK
        ElseIf which = ConfigItem.SW_PDFITOLINK Then
            ftID = DLM.FieldIDs.ITOLINK
        ElseIf which = ConfigItem.SW_MDTNUMMER Then
            ftID = DLM.FieldIDs.MDTNUMMER
        ElseIf which = ConfigItem.SW_NEUHOCHLADEN Then '
            ftID = DLM.FieldIDs.NEUHOCHLADEN
        ElseIf which = ConfigItem.SW_AENDERUNGNOETIG Then
            ftID = DLM.FieldIDs.AENDERUNGNOETIG
        ElseIf which = ConfigItem.SW_SERIENBRIEFMANUELLERSTELLEN Then
            ftID = DLM.FieldIDs.SERIENBRIEFMANUELLERSTELLEN
        ElseIf which = ConfigItem.SW_GROESSE Then
            ' SW_GROESSE relabels the BILD_HOCHLADEN column, not a field of a matching name.
            ftID = DLM.FieldIDs.BILD_HOCHLADEN
        ElseIf which = ConfigItem.SW_WV_GROESSE_MAXWIDTH Then
            ftID = DLM.FieldIDs.WV_GROESSE_MAXWIDTH
        ElseIf which = ConfigItem.SW_WV_GROESSE_MAXHEIGHT Then
            ftID = DLM.FieldIDs.WV_GROESSE_MAXHEIGHT

        ElseIf which = ConfigItem.PDFI_DRUCKER Then
            ' From here on the settings relabel through MDTID. The unnumbered PDFI set maps to the
            ' plain fields, and sets 2 to 4 map to the fields with the same suffix.
            MDTID = DLM.FieldIDs.PDFIDrucker
        ElseIf which = ConfigItem.PDFI_LIZENZSCHLÜSSEL Then
            MDTID = DLM.FieldIDs.PDFILIZENZSCHLUESSELDRUCKER
        ElseIf which = ConfigItem.PDFI_ARCHIVIERER Then
            MDTID = DLM.FieldIDs.PDFIARCHIVIERER
        ElseIf which = ConfigItem.PDFI_BROWSER_DRUCKER Then
            MDTID = DLM.FieldIDs.PDFIBROWSER
        ElseIf which = ConfigItem.PDFI2_ITOPDF Then
            MDTID = DLM.FieldIDs.PDFIDrucker2
        ElseIf which = ConfigItem.PDFI2_LIZENZSCHLÜSSEL Then
            MDTID = DLM.FieldIDs.PDFILIZENZSCHLUESSELDRUCKER2
        ElseIf which = ConfigItem.PDFI2_ARCHIVIERER Then
            MDTID = DLM.FieldIDs.PDFIARCHIVIERER2
        ElseIf which = ConfigItem.PDFI2_BROWSER_DRUCKER Then
            MDTID = DLM.FieldIDs.PDFIBROWSER2
        ElseIf which = ConfigItem.PDFI3_ITOPDF Then
            MDTID = DLM.FieldIDs.PDFIDrucker3
        ElseIf which = ConfigItem.PDFI3_LIZENZSCHLÜSSEL Then
            MDTID = DLM.FieldIDs.PDFILIZENZSCHLUESSELDRUCKER3
        ElseIf which = ConfigItem.PDFI3_ARCHIVIERER Then
            MDTID = DLM.FieldIDs.PDFIARCHIVIERER3
        ElseIf which = ConfigItem.PDFI3_BROWSER_DRUCKER Then
            MDTID = DLM.FieldIDs.PDFIBROWSER3
        ElseIf which = ConfigItem.PDFI4_ITOPDF Then
            MDTID = DLM.FieldIDs.PDFIDrucker4
        ElseIf which = ConfigItem.PDFI4_LIZENZSCHLÜSSEL Then
            MDTID = DLM.FieldIDs.PDFILIZENZSCHLUESSELDRUCKER4
        ElseIf which = ConfigItem.PDFI4_ARCHIVIERER Then
            MDTID = DLM.FieldIDs.PDFIARCHIVIERER4
        ElseIf which = ConfigItem.PDFI4_BROWSER_DRUCKER Then
            MDTID = DLM.FieldIDs.PDFIBROWSER4
        End If

        If ftID <> DLM.FieldIDs.NONE OrElse MDTID <> DLM.FieldIDs.NONE Then
            For Each benutzer As String In TempConfig.LoadedUsers
                ' Empty entries in LoadedUsers are skipped.
                If benutzer.Length > 0 Then
                    Dim Sessions As FastFinderCommons.Configuration.ColumnConfig() = CType(TempConfig.AsObject(ConfigItem.SPALTENZUORDNUNGEN_SEARCHENGINE_CV, benutzer), FastFinderCommons.Configuration.ColumnConfig())
                    For spaltennr As Integer = 0 To Sessions.Length - 1

                        ' The edited Spalte is stored back into Sessions at the same index before
                        ' the whole array is saved for the user.
                        Dim Spalte As FastFinderCommons.Configuration.ColumnConfig = Sessions(spaltennr)


                        ' Only the first matching column per user is changed, because Exit For
                        ' ends the search after the write.
                        If Spalte.DBFieldID = ftID Then
                            'Spalten NeuverMappen!
                            If Not NewValue Is Nothing AndAlso CType(NewValue, String).Length > 0 Then
                                ' A non-empty new value becomes the label directly. NewValue is
                                ' cast to String, so these settings are expected to hold text.
                                Spalte.UserFriendlyName = NewValue
                            Else
                                ' When the value is cleared, the default label is translated in
                                ' that user's GUI language. trans.Language is switched for the
                                ' lookup and restored at 109, so the form keeps its own language.
                                ' "can not happen" is the text trans.Late falls back to.
                                Dim NowLokal As String = trans.Language
                                trans.Language = TempConfig.AsString(ConfigItem.GUI_SPRACHE, benutzer)
                                ' holt sich die konfigurierte sprache, würde nach auführen von load für jeden benutzer infrage. langsam, wäre aber am "exaktesten"
                                Spalte.UserFriendlyName = trans.Late(FastFinderCommons.DLM.tID(ftID), "can not happen")
                                trans.Language = NowLokal
                                ' die Sprache war ja vor dem Versuch eine Übersetzung zu finden (schneller) bestimmt worden
                            End If


                            Sessions(spaltennr) = Spalte
                            ' Change events are off while the column list is saved, so this write
                            ' does not raise another configuration-changed notification. They are
                            ' switched back on directly afterwards.
                            TempConfig.DisableConfigChangedEvent()
                            TempConfig.AsObject(ConfigItem.SPALTENZUORDNUNGEN_SEARCHENGINE_CV, benutzer) = Sessions
                            TempConfig.EnableConfigChangedEvent()

                            Exit For
                        ElseIf Spalte.DBFieldID = MDTID Then
                            'Spalten NeuverMappen!
                            If Not NewValue Is Nothing AndAlso CType(NewValue, String).Length > 0 Then
                                Spalte.UserFriendlyName = NewValue
                                ' For printer-type columns the search-engine property ID follows
                                ' the label.
                                Spalte.SEProperty.ID = NewValue 'NEU 8.6.2
                            Else
                                'Keine neuer "Drucker" wählbar. 

                                Spalte.UserFriendlyName = TempConfig.AsString(which)
                                ' The fallback reads the setting through AsString(which) with no
                                ' user argument, so it does not use the loop's user.
                                Spalte.SEProperty.ID = TempConfig.AsString(which) 'NEU 8.6.2
                            End If


                            Sessions(spaltennr) = Spalte
                            TempConfig.DisableConfigChangedEvent()
                            TempConfig.AsObject(ConfigItem.SPALTENZUORDNUNGEN_SEARCHENGINE_CV, benutzer) = Sessions
                            TempConfig.EnableConfigChangedEvent()

                            Exit For
                        End If
                    Next
                End If
            Next

        End If

    End Sub
#End Region

    Private Sub ShowPassword_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowPassword.CheckedChanged
        ' When checked, the SMTP password is shown in plain text; when unchecked, it is masked.
        smtpPasswort.UseSystemPasswordChar = Not ShowPassword.Checked
    End Sub

#Region "Sondertabelle1_Click bis Sondertabelle3_Click"

    ''' <summary>
    ''' The browser opens at the box's current path, or at the first watch folder when the box is
    ''' empty. If the dialog is cancelled, the box keeps its old text.
    ''' </summary>
    Private Sub BtnSondertabelle1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnST1.Click
        If tbST1Path.Text.Length > 0 Then
            FolderBrowserDialog.SelectedPath = tbST1Path.Text
        Else
            FolderBrowserDialog.SelectedPath = TempConfig.FirstWatchFolder
        End If
        If FolderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            tbST1Path.Text = FolderBrowserDialog.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the first special-table button, applied to the second path box.
    ''' </summary>
    Private Sub BtnSondertabelle2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnST2.Click

        If tbST2Path.Text.Length > 0 Then
            FolderBrowserDialog.SelectedPath = tbST2Path.Text
        Else
            FolderBrowserDialog.SelectedPath = TempConfig.FirstWatchFolder
        End If
        If FolderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            tbST2Path.Text = FolderBrowserDialog.SelectedPath

        End If
    End Sub

    ''' <summary>
    ''' Same pattern again, applied to the third path box.
    ''' </summary>
    Private Sub BtnSondertabelle3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnST3.Click

        If tbST3Path.Text.Length > 0 Then
            FolderBrowserDialog.SelectedPath = tbST3Path.Text
        Else
            FolderBrowserDialog.SelectedPath = TempConfig.FirstWatchFolder
        End If
        If FolderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            tbST3Path.Text = FolderBrowserDialog.SelectedPath
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Runs one grant pass for each role and table pair. With 3 roles and 14 tables, that is 42
    ''' CreateRole calls.
    ''' </summary>
    Private Sub CreateRoles()
        For Each Benutzer As String In FastFinderCommons.DLM.Roles
            For Each T As FastFinderCommons.DLM.TableSpec In FastFinderCommons.DLM.Tables.Values
                CreateRole(T, Benutzer)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Every table first gets SELECT, and further rights depend on which DLM.Tables entry has the
    ''' same name. Example: the role DLM_SldEdgeViewers on Tables(0) gets SELECT and UPDATE, while
    ''' any other role also gets INSERT and DELETE.
    ''' </summary>
    Private Sub CreateRole(ByVal TS As FastFinderCommons.DLM.TableSpec, ByVal RoleName As String)
        ' NEU V3.6.1.9
        ' bislang SELECT hier:

        Grant("SELECT", TS.Name, RoleName)
        ' Tables are matched by name, so if two entries share a name, the first Case listed wins.
        Select Case TS.Name

            Case FastFinderCommons.DLM.Tables(13).Name
                Grant("UPDATE", TS.Name, RoleName)

            Case FastFinderCommons.DLM.Tables(0).Name
                If Not RoleName = "DLM_SldEdgeViewers" Then
                    Grant("INSERT", TS.Name, RoleName)
                    Grant("DELETE", TS.Name, RoleName)
                End If
                Grant("UPDATE", TS.Name, RoleName)

            ' On tables 1 to 4, DLM_SldEdgeViewers keeps SELECT only, and other roles get full
            ' write rights.
            Case FastFinderCommons.DLM.Tables(1).Name, FastFinderCommons.DLM.Tables(4).Name, FastFinderCommons.DLM.Tables(2).Name, FastFinderCommons.DLM.Tables(3).Name
                If Not RoleName = "DLM_SldEdgeViewers" Then
                    Grant("INSERT", TS.Name, RoleName)
                    Grant("DELETE", TS.Name, RoleName)
                    Grant("UPDATE", TS.Name, RoleName)
                End If

            ' Table 6 is writable for every role, including the viewers role.
            Case FastFinderCommons.DLM.Tables(6).Name
                Grant("INSERT", TS.Name, RoleName)
                Grant("UPDATE", TS.Name, RoleName)
                Grant("DELETE", TS.Name, RoleName)

            ' Tables 7, 8 and 9 keep only the SELECT granted above.
            Case FastFinderCommons.DLM.Tables(9).Name, FastFinderCommons.DLM.Tables(7).Name, FastFinderCommons.DLM.Tables(8).Name
                'nichts erlauben

            Case FastFinderCommons.DLM.Tables(10).Name
                Grant("UPDATE", TS.Name, RoleName)
                Grant("DELETE", TS.Name, RoleName)
                Grant("INSERT", TS.Name, RoleName)
            ' Any table not named in a Case above receives ALL privileges.
            Case Else
                Grant("ALL", TS.Name, RoleName)
        End Select

    End Sub

    Private Sub Grant(ByVal PRIVILEGE_TYPE As String, ByVal Table As String, ByVal RoleName As String)
        ' The statement text is built by plain concatenation without quoting. The privilege, table
        ' and role strings must therefore already be valid SQL words and identifiers.
        _dlm.SQLExecute("GRANT " & PRIVILEGE_TYPE & " ON " & Table & " TO " & RoleName, 1, "DLM_SE", Nothing)
    End Sub

    Private Sub rbLfdNr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbLfdNr.Click

        ' The dialog gets a new naming config set to the current running-number type. Its result
        ' is not checked, so nothing on the form is refreshed afterwards.
        Dim setupDialog As New DNbyLfdeNrSetup(TempConfig, _dlm, Nothing)
        Dim namingConfig As New DateinamenAssiConfigClass(TempConfig)
        namingConfig.TypeValue = DateinamenAssiConfigClass.Types.CurrentLfdNumber
        setupDialog.DateinamenAssiConfig = namingConfig

        setupDialog.ShowDialog()

    End Sub

    Private Sub rbProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbProperties.Click

        Dim setupDialog As New DNbyPropertiesSetup(TempConfig, _dlm, Nothing)
        Dim namingConfig As New DateinamenAssiConfigClass(TempConfig)
        namingConfig.TypeValue = DateinamenAssiConfigClass.Types.Properties
        setupDialog.DateinamenAssiConfig = namingConfig

        ' The running-number group boxes are refreshed only when the dialog returns OK.
        If setupDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            ZeigeLfdNr()

        End If

    End Sub

    Private Sub ZeigeLfdNr()
        ' The mode value 3 is the properties naming mode, as the inline comment says. Trace:
        ' extension on and global on shows only the over-all group; extension on and global off
        ' shows only the per-extension group; extension off, or any other mode, hides both. At
        ' most one group is ever visible.
        If TempConfig.AsInteger(ConfigItem.SW_SL_NAMING) = 3 Then 'Nach Eigenschaften

            If TempConfig.AsBoolean(ConfigItem.D_ERW_EIG_ERWEITERUNG) Then 'erweiterung anschalten 
                If TempConfig.AsBoolean(ConfigItem.D_ERW_EIG_ERWEITERUNG_GLOBAL) Then 'Lfd Nr. über alles?
                    gpLfdNrnProErweiterung.Visible = False
                    gpLfdNrnUeberAlles.Visible = True
                Else
                    gpLfdNrnProErweiterung.Visible = True
                    gpLfdNrnUeberAlles.Visible = False
                End If
            Else
                gpLfdNrnProErweiterung.Visible = False
                gpLfdNrnUeberAlles.Visible = False
            End If
        Else
            gpLfdNrnProErweiterung.Visible = False
            gpLfdNrnUeberAlles.Visible = False
        End If
    End Sub


End Class
