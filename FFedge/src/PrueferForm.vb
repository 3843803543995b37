' Sets up a dialog for handing a document to a reviewer: on load it translates its captions, then
' lists a fixed "return to editor" entry followed by the eligible users. The caller reads the
' chosen entry through UserName after the dialog closes.
Option Explicit On

Partial Friend Class PrueferForm

    ''' <summary>
    ''' Returns the combo box text, which may be the translated return entry rather than a user
    ''' name.
    ''' </summary>
    Friend ReadOnly Property UserName() As String
        Get
            Return ComboboxName.Text
        End Get
    End Property

    Private Sub PrueferForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ButtonOK.Text = DB.trans.Late(193, "OK")
        ButtonCancel.Text = DB.trans.Late(192, "Abbrechen")

        Label1.Text = DB.trans.Late(940, "Nach dem Speichern des Dokuments  kann es nur noch von einem Prüfer " & _
                                        "zurückgegeben oder freigegeben werden.")
        Label2.Text = DB.trans.Late(941, "Zur Prüfung geben an:")
        Me.Text = DB.trans.Late(942, "Zur Prüfung geben")

        ' Benutzernamen aufnehmen
        With ComboboxName
            .Items.Clear()
            .Items.Add(DB.trans.Late(943, "an Bearbeiter zurückgeben"))
            Try
                If DB.IsDataAvailable(False) Then

                    For Each s As String In DB.Config.LoadedUsers()
                        ' Users with an access level below 2 are skipped.
                        If Not DB.Config.AsInteger(FastFinderCommons.Configuration.ConfigItem.AccessLevel, s) < 2 Then
                            Dim su As String = DB.Config.AsString(FastFinderCommons.Configuration.ConfigItem.Shortname, s)
                            If su.Length = 0 Then
                                Dim t As Integer = s.IndexOf("\")
                                If t >= 0 Then su = s.Substring(t + 1) Else su = s
                            End If
                            .Items.Add(su)
                        End If
                    Next

                End If
            Catch ex As Exception

                ' An error stops adding further names but keeps those already added, and the form
                ' still opens.
                FastFinderCommons.Configuration.Err("Fehler bei Laden der Prüfer-Namen: " & ex.Message)

            End Try

            ' The return entry is preselected only when no reviewer was added; otherwise the first
            ' reviewer is.
            If (ComboboxName.Items.Count = 1) Then
                .SelectedIndex = 0
            Else
                .SelectedIndex = 1
            End If
        End With


    End Sub

End Class
