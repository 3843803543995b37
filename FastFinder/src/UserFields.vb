' A dialog for choosing which user-defined property names are searchable. execute fills a
' ListBoxMover with each distinct Name from the DLM.Tables(1) table, marking the passed-in names
' as visible, and returns the visible names on OK or Nothing on Cancel. Loading stops once the
' configured maximum scan time has passed.
Imports FastFinderCommons.Configuration
Imports FastFinderCommons

Public Class UserFields
    Private _Config As ConfigClass
    Private _trans As TranslationClass
    Private _theDLM As DLM
    Private WithEvents lbm As ListBoxMover

    Private _alreadyVisible As List(Of String)

    Public Sub New(ByVal Config As ConfigClass, ByVal theDLM As DLM)

        InitializeComponent()

        _Config = Config
        _trans = Config.Trans
        _theDLM = theDLM

        'Add any initialization after the InitializeComponent() call.
        lbm = New ListBoxMover(Main.trans, 228, 229, True)
        pnlListBoxMover.Controls.Add(lbm)

    End Sub

    ''' <summary>
    ''' The result is a new list copied from the mover's visible side.
    ''' </summary>
    Public Function execute(ByVal alreadyVisible As List(Of String)) As List(Of String)
        Me.Text = _trans.Late(1171, "Suchbare benutzerdefinierte Eigenschaften festlegen")

        Me.btnOK.Text = _trans.Late(193, "OK")
        Me.btnOK.DialogResult = DialogResult.OK
        Me.btnCancel.Text = _trans.Late(192, "Abbrechen")
        Me.btnCancel.DialogResult = DialogResult.Cancel

        Me.ShowIcon = False
        Me.ShowInTaskbar = False

        ' Stored before setAllFields, which marks names found in it as visible.
        _alreadyVisible = alreadyVisible

        setAllFields()

        If Me.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim outList As New List(Of String)
            For Each s As String In lbm.getVisible
                outList.Add(s)
            Next
            Return outList
        Else
            Return Nothing
        End If

    End Function

    Private Sub setAllFields()
        Dim SQL As String = "SELECT DISTINCT Name FROM " & DLM.Tables(1).Name

        Dim result As SqlClient.SqlDataReader = _theDLM.SQLExecute(SQL, DLM.Resultmode.SqlResult)
        Try
            ' cMaxScanTime counts seconds: 5 gives 5 × 10,000,000 ticks, a 5-second budget. After
            ' that, reading stops and the partial list keeps OK enabled.
            Dim MaxLoadTime As New TimeSpan(Main.Config(Configuration.ConfigItem.cMaxScanTime) * TimeSpan.TicksPerSecond)
            Dim StartTime As DateTime = DateTime.Now()
            While result.Read
                Try
                    If DateTime.Now().Subtract(StartTime).CompareTo(MaxLoadTime) > 0 Then
                        Exit While
                    End If

                    ' A name that can't be cast to String, such as a database null, is skipped by
                    ' the inner catch.
                    Dim curProp As String = CType(result(0), String)
                    lbm.Add(curProp, _alreadyVisible.Contains(curProp))
                Catch
                End Try
            End While
        Catch ex As Exception
            ' A partial list must not be confirmed, so only Cancel stays available.
            Me.btnOK.Enabled = False
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs whether loading ended normally, by time-out or by error, closing the reader and
            ' then calling SQLExecute with ComandSE.
            result.Close()
            _theDLM.SQLExecute("", DLM.Resultmode.ComandSE)
        End Try
    End Sub

End Class
