' Shows a modal dialog where the user picks text columns for a multi-field search, and turns that
' choice into a string filter. The constructor puts a ListBoxMover on the panel. execute sets the
' captions, fills the mover through setAllFields, shows the dialog and builds the filter from the
' fields the mover reports as visible.
Imports FastFinderCommons.DLM
Imports FastFinderCommons

Public Class MultipleFields

    Private _trans As FastFinderCommons.Configuration.TranslationClass
    Private _theDLM As FastFinderCommons.DLM

    Private WithEvents lbm As FastFinderCommons.ListBoxMover
    ''' <summary>
    ''' trans is used both for the captions in execute and by the mover. theDLM is only stored.
    ''' </summary>
    Public Sub New(ByVal trans As FastFinderCommons.Configuration.TranslationClass, ByVal theDLM As FastFinderCommons.DLM)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        _trans = trans
        _theDLM = theDLM

        lbm = New FastFinderCommons.ListBoxMover(trans, 228, 229, False)
        pnlListBoxMover.Controls.Add(lbm)
    End Sub

    Function execute() As FastFinderCommons.FilterTypes.Filter

        Me.Text = _trans.Late(1168, "Eigenschaften für Mehrfachsuche auswählen")
        btnOK.Text = _trans.Late(193, "OK")
        btnOK.DialogResult = Windows.Forms.DialogResult.OK
        btnCancel.Text = _trans.Late(192, "Abbrechen")
        btnCancel.DialogResult = Windows.Forms.DialogResult.Cancel

        Me.ShowIcon = False
        Me.ShowInTaskbar = False

        ' The mover must be filled before ShowDialog so the choices exist when the dialog opens.
        setAllFields() 'nur die Möglichkeit einfüllen, kein Element wird ausgewählt!

        If Me.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim tmp As New List(Of DLM.FieldIDs)
            ' getVisible gives the fields the user kept, and their IDs are taken in that order. OK
            ' with nothing chosen yields a filter with an empty field list.
            For Each fsdelete As FieldSpec In lbm.getVisible
                tmp.Add(fsdelete.FieldID)
            Next
            ' The filter starts with an empty search string and Contains matching.
            Return New FastFinderCommons.FilterTypes.FilterStringFields(tmp, "", FastFinderCommons.FilterTypes.FilterStringFields.CompareType.Contains)
        Else
            ' Cancel or closing the window returns Nothing, so callers must check for it.
            Return Nothing
        End If

    End Function

    Private Sub setAllFields()

        Dim fsn As List(Of FieldSpec) = Tables(0).Fields

        For Each fs As FieldSpec In fsn
            ' Only fields of Tables(0) qualify. Each must not be an AdditionalField, must have a
            ' non-empty user-friendly name and must be NVarChar.
            If Not TypeOf fs Is AdditionalField Then
                Dim fsName As String = Config.DoKColumnByName(fs.Name).UserFriendlyName
                If fsName.Length > 0 Then ' Wenn in User Config vorhanden
                    If fs.SqlDBType = SqlDbType.NVarChar Then
                        lbm.Add(fsName, fs, False)
                    End If
                End If
            End If
        Next

    End Sub

End Class
