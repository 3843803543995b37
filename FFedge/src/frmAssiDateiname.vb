' Lets the user choose a file name that is not yet recorded in the DLM_SldEdgeDoks table, using
' one of three modes picked by radio button. The modes are a zero-padded running number within a
' numeric range behind an optional fixed-length prefix, the current date plus a three-digit
' counter, or the current date and time to the minute. DoGenerate_Filename hands off to one
' generator per mode; each queries the table through the caller-supplied Connection and stores the
' bare name in GenFilename, while DisplayPrefix and DisplaySuffix hold the text shown around it.
' DisplaySuffix also serves as the type filter when the configuration does not request a search
' across all types. Any change of mode or range clears GenFilename, so closing with OK regenerates
' the name unless a preview is still current.
Imports FastFinderCommons
Imports FastFinderCommons.Configuration

Friend Class frmAssiDateiname

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private GenFilename As String
    ''' <summary>
    ''' Digit count of the running number, read from config once when the form is constructed; it
    ''' sizes the zero-padded format, the LIKE pattern and the preset range list.
    ''' </summary>
    Private AnzStellen As Integer = Data.Config.AsInteger(ConfigItem.DLM_LongNr, Nothing)
    ''' <summary>
    ''' Display format for the range entries, rebuilt in OnLoad with one digit per position and a
    ''' thousands separator before each third digit from the right, e.g. "00,000" for five digits.
    ''' </summary>
    Private DisplayFormat As String = "0"
    ''' <summary>
    ''' Width of one preset range, 10 to the power of AnzStellen minus one, computed in OnLoad; five
    ''' digits give 10000.
    ''' </summary>
    Private ZehnHochAnz As Long = 1
    Private sDisplayPrefix As String = ""
    Private sDisplaySuffix As String = ""
    Private sConnection As SqlClient.SqlConnection
    ''' <summary>
    ''' Set while cbRange_SelectedIndexChanged writes the range boxes, so their ValueChanged
    ''' handlers do not switch the combo back to the user-defined entry.
    ''' </summary>
    Private cbRangeChanging As Boolean = False

    ''' <summary>
    ''' Bare generated name without prefix or suffix; Nothing until a search succeeds, and Nothing
    ''' again after any mode or range change.
    ''' </summary>
    Public ReadOnly Property Filename() As String
        Get
            Return GenFilename
        End Get
    End Property

    Public Property DisplayPrefix() As String
        Get
            Return sDisplayPrefix
        End Get
        Set(ByVal Value As String)
            sDisplayPrefix = Value
        End Set
    End Property

    Public Property DisplaySuffix() As String
        Get
            Return sDisplaySuffix
        End Get
        Set(ByVal Value As String)
            sDisplaySuffix = Value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before any name is generated; DoGenerate_Filename opens it when it is not open
    ''' but never closes it.
    ''' </summary>
    Public Property Connection() As SqlClient.SqlConnection
        Get
            Return sConnection
        End Get
        Set(ByVal Value As SqlClient.SqlConnection)
            sConnection = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns False without searching when the running-number prefix is shorter than the
    ''' configured length, and also when no mode button is checked, since the function result is
    ''' never assigned in that case. Only the first PrefixLength characters of the typed prefix are
    ''' kept.
    ''' </summary>
    Private Function DoGenerate_Filename() As Boolean
        If Connection.State <> ConnectionState.Open Then Connection.Open()

        If rbLfdNr.Checked Then
            If Prefix.Text.Length < Data.Config.AsInteger(ConfigItem.DLM_PrefixLength, Nothing) Then
                MsgBox("Das Prefix muss " & Data.Config.AsInteger(ConfigItem.DLM_PrefixLength, Nothing).ToString & " Stellen haben.", MsgBoxStyle.Exclamation, "Eingabefehler")
                Prefix.Focus()
                Return False
            End If
            DisplayPrefix = Prefix.Text.Substring(0, Data.Config.AsInteger(ConfigItem.DLM_PrefixLength, Nothing))
            DoGenerate_Filename = DoGenerateFilenameLfdNr(Connection)
            DisplayPrefix = Prefix.Text.Substring(0, Data.Config.AsInteger(ConfigItem.DLM_PrefixLength, Nothing))
        ElseIf rbDatum.Checked Then
            DisplayPrefix = ""
            DoGenerate_Filename = DoGenerateFilenameDatum(Connection)
        ElseIf rbTime.Checked Then
            DisplayPrefix = ""
            DoGenerate_Filename = DoGenerateFilenameTime(Connection)
        End If
    End Function

    ''' <summary>
    ''' Trims S1 from the right until S2 starts with it, e.g. "00120" and "00199" give "001";
    ''' returns the empty string when even the first characters differ.
    ''' </summary>
    Private Function CommonPrefix(ByVal S1 As String, ByVal S2 As String) As String
        Do While S1 <> ""
            If S2.StartsWith(S1) Then
                Return S1
            End If
            S1 = S1.Substring(0, S1.Length - 1)
        Loop
        Return S1
    End Function

    'Die Eingabefelder in der Form müssen bereits korrekt mit Dateinamensrangbereichen besetzt sein.
#Region "DoGenerateFilenameLfdNr: Sucht nach höchstem vergebenen laufenden Nummber"
    ''' <summary>
    ''' Searches the range nFrom..nTo for the next running number after those already stored under
    ''' the matching prefix, and collects the prefixes it sees into the Prefix dropdown.
    ''' </summary>
    Private Function DoGenerateFilenameLfdNr(ByVal connDLM As SqlClient.SqlConnection) As Boolean
        Dim cmdCmd As SqlClient.SqlCommand
        Dim datReaderSQL As SqlClient.SqlDataReader
        Dim LfdNummer As Long
        Dim LfdNummerStr As String
        Dim Prf As String
        Dim FormatStr As String = ""
        Dim LfdNummberInt As Long
        Dim PrefixLen As Integer = Data.Config.AsInteger(ConfigItem.DLM_PrefixLength, Nothing)

        'Verwirft alle Angaben, wenn der Startwert größer als der Endwert ist:
        If nFrom.Value > nTo.Value Then
            MsgBox("Der Startwert für die laufende Nummer darf nicht größer als der Endwert sein.", MsgBoxStyle.Exclamation, "Eingabefehler")
            nFrom.Focus()
            Return False
        End If

        'Hochzählen über Bereiche
        Try
            'Formatstring für aktuelle NummerlängeMit führenden Nullen erzeugen:
            For iPos As Integer = 1 To AnzStellen
                FormatStr = FormatStr & "0"
            Next
            'Wird bei niedrigstem DL-Number überschrieben
            LfdNummerStr = CommonPrefix(Format(nFrom.Value, FormatStr), Format(nTo.Value, FormatStr))
            ' The common leading digits of the range narrow the query, and the remaining positions
            ' are padded with '_', which LIKE treats as any single character. Example with a
            ' two-character prefix, five digits, prefix AB and range 100..199: "AB001" is padded
            ' to "AB001______", eleven characters, so it matches only names of exactly that
            ' length, four trailing characters included.
            LfdNummerStr = Prefix.Text.Substring(0, PrefixLen) & LfdNummerStr
            'Applikationsname (Endung) dazunehmen - Ersetzt auch die laufende Nummer
            While LfdNummerStr.Length < (AnzStellen + PrefixLen + 4)
                LfdNummerStr += "_"
            End While
            Try
                ' With DLM_CheckOverTypes set, the search ignores Typ; otherwise it is limited to
                ' rows whose Typ matches DisplaySuffix.
                If Data.Config.AsBoolean(ConfigItem.DLM_CheckOverTypes, Nothing) Then
                    'Checken Ob Eindeutig:
                    cmdCmd = New SqlClient.SqlCommand("SELECT DISTINCT Dateiname FROM DLM_SldEdgeDoks WHERE Dateiname LIKE @Dateiname ORDER BY Dateiname", connDLM)
                    cmdCmd.Parameters.Add("@Dateiname", SqlDbType.NVarChar).Value = LfdNummerStr
                Else
                    'Checken Ob Eindeutig:
                    cmdCmd = New SqlClient.SqlCommand("SELECT DISTINCT Dateiname FROM DLM_SldEdgeDoks WHERE Dateiname LIKE @Dateiname AND Typ LIKE @Typ ORDER BY Dateiname", connDLM)
                    cmdCmd.Parameters.Add("@Dateiname", SqlDbType.NVarChar).Value = LfdNummerStr
                    cmdCmd.Parameters.Add("@Typ", SqlDbType.NVarChar).Value = DisplaySuffix
                End If
                datReaderSQL = cmdCmd.ExecuteReader
                'Eine SQLDatareader wird geöffnet, um die Lücken aufsteigend zu finden:
                'Lückenzähler auf unteren Wert setzen:
                LfdNummer = nFrom.Value
                Me.Prefix.BeginUpdate()
                Try
                    'Wobei jeder Datensatz mit Filtern durchlesen wird
                    While datReaderSQL.Read
                        'Laufende Nr Identifizieren.
                        Prf = datReaderSQL("Dateiname")
                        LfdNummerStr = ""
                        ' Only names of the standard length are parsed, as prefix followed by
                        ' AnzStellen digits. Rows arrive sorted, and any in-range number at or
                        ' above the counter moves the counter one past it. Under a single prefix
                        ' the result is therefore one past the highest used number: range 100..199
                        ' with 100, 101 and 150 stored gives 151.
                        If Prf.Length = AnzStellen + 4 + PrefixLen Then
                            LfdNummerStr = Prf.Substring(0, PrefixLen)
                            Prf = Prf.Substring(0 + PrefixLen, AnzStellen)
                            If IsNumeric(Prf) Then
                                LfdNummberInt = Val(Prf)
                                'Ist die Nummer im gewünschten BEREICH?
                                If (LfdNummberInt <= nTo.Value) AndAlso (LfdNummberInt >= LfdNummer) Then
                                    'Lücke gestopft: Hochzählen!
                                    LfdNummer = LfdNummberInt + 1
                                    ' Each prefix that yielded a counted number is offered once in
                                    ' the dropdown, so that a later preview can search just that
                                    ' prefix.
                                    If Me.Prefix.FindStringExact(LfdNummerStr) = -1 Then
                                        Me.Prefix.Items.Add(LfdNummerStr)
                                    End If
                                End If
                            End If
                        Else
                            'Kein standard Dateiname
                        End If
                    End While
                Finally
                    datReaderSQL.Close()
                End Try
                Me.Prefix.EndUpdate()
                ' The counter passes nTo when the top number of the range is already taken.
                If LfdNummer > nTo.Value Then
                    MsgBox("Im gewählten Bereich ist keine laufende Nummer mehr frei.", MsgBoxStyle.Exclamation, "Eingabefehler")
                    Return False
                End If
                ' Only the digits are stored here; the prefix travels separately in DisplayPrefix.
                GenFilename = Format(LfdNummer, FormatStr)
                DoGenerateFilenameLfdNr = True
            Finally
            End Try
        Catch ex As Exception
            Utils.ExceptionBox("Fehler beim Suchen der nächsten laufenden Nummber.", ex)
            DoGenerateFilenameLfdNr = False
        End Try
    End Function
#End Region

#Region "DoGenerateFilenameDatum: Use datetime + number"
    ''' <summary>
    ''' Tries yyMMdd followed by 001, 002 and so on, querying each candidate with any extension
    ''' after a dot, until no row matches. The counter has no upper bound; past 999 the format
    ''' simply yields more digits.
    ''' </summary>
    Private Function DoGenerateFilenameDatum(ByVal connDLM As SqlClient.SqlConnection) As Boolean
        Dim MyDatum As Date
        Dim cmdCmd As SqlClient.SqlCommand
        Dim Jahr As String
        Dim Monat As String
        Dim Tag As String
        Dim TestFile As String

        'Hochzählen
        'Checken Ob Eindeutig:
        Try
            'Aktuelle Zeitinfos nehmen
            MyDatum = Now
            Jahr = MyDatum.ToString("yy")
            Monat = MyDatum.ToString("MM")
            Tag = MyDatum.ToString("dd")
            Try
                Dim i As Integer = 1
                Do
                    TestFile = Jahr & Monat & Tag & Format(i, "000")
                    If Data.Config.AsBoolean(ConfigItem.DLM_CheckOverTypes, Nothing) Then
                        'Checken Ob Eindeutig übe alle Applikationen:
                        cmdCmd = New SqlClient.SqlCommand("SELECT Dateiname FROM DLM_SldEdgeDoks WHERE Dateiname LIKE @Dateiname", connDLM)
                        cmdCmd.Parameters.Add("@Dateiname", SqlDbType.NVarChar).Value = TestFile & ".%"
                    Else
                        'Checken Ob Eindeutig nur für gewählte Applikation:
                        cmdCmd = New SqlClient.SqlCommand("SELECT Dateiname FROM DLM_SldEdgeDoks WHERE Dateiname LIKE @Dateiname AND Typ LIKE @Typ", connDLM)
                        cmdCmd.Parameters.Add("@Dateiname", SqlDbType.NVarChar).Value = TestFile & ".%"
                        cmdCmd.Parameters.Add("@Typ", SqlDbType.NVarChar).Value = DisplaySuffix
                    End If
                    ' ExecuteScalar yields Nothing when the query returns no row, which marks the
                    ' candidate as free.
                    If cmdCmd.ExecuteScalar Is Nothing Then
                        GenFilename = TestFile
                        Return True
                    End If
                    i += 1
                Loop
            Finally
            End Try
        Catch ex As Exception
            Utils.ExceptionBox("Fehler beim Suchen des nächsten Dateinamens.", ex)
            Return False
        End Try
    End Function
#End Region

#Region "DoGenerateFilenameTime: use datetime"
    ''' <summary>
    ''' Uses the current time to the minute as the whole name and checks it across all types,
    ''' whatever DLM_CheckOverTypes says. When the name is taken, Retry rereads the clock and so
    ''' succeeds only after the minute has changed, while Cancel returns False.
    ''' </summary>
    Private Function DoGenerateFilenameTime(ByVal connDLM As SqlClient.SqlConnection) As Boolean
        Dim cmdCmd As SqlClient.SqlCommand
        Dim TestFile As String
        Dim Prompt As String

        Try
            'Auf freie Dateinamen checken.
            'Kann passieren, dass doppelt aufsemaphoriert wird - ist aber dann nur ärgerlich. Sobald die Uhr weitertickt spielt sich das ein.
            Do
                TestFile = Now.ToString("yyMMddHHmm")
                'Checken Ob Eindeutig:
                cmdCmd = New SqlClient.SqlCommand("SELECT Dateiname FROM DLM_SldEdgeDoks WHERE Dateiname LIKE @Dateiname", connDLM)
                cmdCmd.Parameters.Add("@Dateiname", SqlDbType.NVarChar).Value = TestFile & ".%"
                'Checken Ob Eindeutig:
                Prompt = cmdCmd.ExecuteScalar
                If Prompt Is Nothing Then
                    GenFilename = TestFile
                    Return True
                Else
                    Select Case MsgBox(String.Format("Es ist bereits eine Datei mit dem momentanen Datum und Uhrzeit vorhanden (Dateiname: '{0}'). Wiederholen Sie den Vorgang in einer Minute.", Prompt), MsgBoxStyle.RetryCancel, "Dateiname bereits vorhanden")
                        Case MsgBoxResult.Retry
                            'Wird nochmal durchlaufen
                        Case Else
                            Return False
                    End Select
                End If
            Loop
        Catch ex As Exception
            Utils.ExceptionBox("Fehler beim Überprüfen der Datenbank.", ex)
            Return False
        End Try
    End Function
#End Region

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        If DoGenerate_Filename() Then
            ' The preview shows prefix, name and suffix in that order; the argument indices
            ' reorder them.
            LabelFilename.Text = String.Format("Neuer Dateiname: {1}{0}{2}", Filename, DisplayPrefix, DisplaySuffix)
        End If
    End Sub

    ''' <summary>
    ''' Sets up the mode, prefix and range controls from config. When a prefix is configured, the
    ''' combo starts with a prefix made only of '_' characters, which as LIKE wildcards makes the
    ''' first search cover every prefix.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Dim PrefixLen As Integer

        rbLfdNr.Checked = True

        cbRange.SelectedIndex = 1

        LabelFilename.Text = ""

        'Suchmodus Anzeigen:
        Label1.Text = "Freien Dateinamen bestimmen "
        If Data.Config.AsBoolean(ConfigItem.DLM_CheckOverTypes, Nothing) = True Then
            Label1.Text &= "über alle *par,*asm,..."
        Else
            Label1.Text &= "nur für" & DisplaySuffix
        End If
        'Prefix erzeugen und anzeigen:
        PrefixLen = (Data.Config.AsInteger(ConfigItem.DLM_PrefixLength, Nothing))
        If PrefixLen = 0 Then
            PrefixText.Text = "ohne Prefix"
            Prefix.Visible = False
        Else
            PrefixText.Text = "mit " & Data.Config.AsInteger(ConfigItem.DLM_PrefixLength, Nothing).ToString & " Stellen Prefix "
            Prefix.Visible = True

            'Prefix:
            DisplayPrefix = ""
            For iPos As Integer = 1 To Data.Config.AsInteger(ConfigItem.DLM_PrefixLength, Nothing)
                DisplayPrefix &= "_"
            Next
            Prefix.MaxLength = 93
            Prefix.Items.Clear()
            Prefix.Items.Add(DisplayPrefix)
            Prefix.SelectedItem = DisplayPrefix
        End If
        Prefix.MaxLength = 93

        'Tool Tippf:
        Dim ToolTipString As String = "Bei _ als Platzhalter wird " & _
                                "über alle Prefixe gesucht, sonst über den eingegebenen." & vbCr & _
                              "Nach der Vorschau stehen die möglichen Prefixe in der DropDown Liste zur Auswahl." & vbCr & _
                              "Ein erneutes Klicken auf Vorschau sucht nur für dieses Prefix." & vbCr & _
                              "Bei Ok wird die Auswahl übernommen."

        ToolTip1.SetToolTip(Me.Prefix, ToolTipString)
        ToolTip1.AutoPopDelay = 100000
        ToolTip1.InitialDelay = 100
        ToolTip1.ReshowDelay = 100

        rbLfdNr.Text = "über laufende Nummer " & _
                        "Anzahl Stellen : " & _
                        AnzStellen.ToString

        ' Index 0 is the user-defined entry, followed by ten ranges each ZehnHochAnz wide; for
        ' five digits they run from "00,000 bis 09,999" up to "90,000 bis 99,999".
        cbRange.Items.Clear()
        cbRange.Items.Add("Benutzerdefiniert")
        DisplayFormat = "0"
        ' Runs AnzStellen minus one times; with AnzStellen 1 it does not run, which leaves format
        ' "0" and a range width of 1.
        For i As Integer = 1 To AnzStellen - 1
            DisplayFormat = "0" & DisplayFormat
            If (i + 1) Mod 3 = 0 Then
                DisplayFormat = "," & DisplayFormat
            End If
            ZehnHochAnz = ZehnHochAnz * 10
        Next

        For i As Integer = 0 To 9
            cbRange.Items.Add(String.Concat(Format((i * ZehnHochAnz), DisplayFormat), " bis ", Format((((i + 1) * ZehnHochAnz) - 1), DisplayFormat)))
        Next
        ' Selecting index 1 goes through the handler, which sets nFrom and nTo to the first preset
        ' range.
        cbRange.SelectedIndex = 1
    End Sub

    ''' <summary>
    ''' On OK, generates a name when none is current or the running-number prefix is too short, and
    ''' cancels the close if that fails. Otherwise it refreshes DisplayPrefix from the prefix box,
    ''' which may have been edited after the preview.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        '20.05.2008: Return-Wert auswerten (Allow closing)
        '20.07.2012: Sicherstellen, dass vor dem Schliessen auch ein gültiger Name vorliegt (interessant, wenn Vorschau nie gedrückt wurde...):
        If DialogResult = DialogResult.OK Then
            If Filename = Nothing OrElse (rbLfdNr.Checked AndAlso Prefix.Text.Length < Data.Config.AsInteger(ConfigItem.DLM_PrefixLength, Nothing)) Then
                If Not DoGenerate_Filename() Then
                    e.Cancel = True
                End If
            Else
                If rbLfdNr.Checked Then
                    DisplayPrefix = Prefix.Text.Substring(0, Data.Config.AsInteger(ConfigItem.DLM_PrefixLength, Nothing))
                Else
                    DisplayPrefix = ""
                End If
            End If
        End If
    End Sub

    Private Sub cbRange_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbRange.SelectedIndexChanged
        Dim iChange As Integer = DirectCast(sender, System.Windows.Forms.ComboBox).SelectedIndex

        cbRangeChanging = True

        ' Index 0 opens both boxes to every number of AnzStellen digits, from 0 to 10 *
        ' ZehnHochAnz - 1.
        If (iChange = 0) Then
            'Eingabe "Benutzerdefiniert" erlauben
            nFrom.Minimum = 0
            nFrom.Maximum = (10 * ZehnHochAnz) - 1
            nTo.Minimum = 0
            nTo.Maximum = (10 * ZehnHochAnz) - 1
            nFrom.Focus()
        Else
            ' Index k selects the k-th preset range, e.g. k = 3 with width 10000 gives
            ' 20000..29999; setting the values fires ValueChanged, which the flag above keeps from
            ' resetting the combo.
            nFrom.Minimum = (iChange - 1) * ZehnHochAnz
            nTo.Maximum = (iChange * ZehnHochAnz) - 1
            nFrom.Value = (iChange - 1) * ZehnHochAnz
            nTo.Value = (iChange * ZehnHochAnz) - 1
        End If

        cbRangeChanging = False
    End Sub

    Private Sub nFrom_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nFrom.ValueChanged
        ' Clearing the name forces OnClosing to regenerate it; a user edit of the range also
        ' switches the combo to the user-defined entry.
        GenFilename = Nothing
        If Not cbRangeChanging Then
            cbRange.SelectedIndex = 0
        End If
    End Sub

    Private Sub nTo_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nTo.ValueChanged
        GenFilename = Nothing
        If Not cbRangeChanging Then
            cbRange.SelectedIndex = 0
        End If
    End Sub

    Private Sub rbMode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbLfdNr.CheckedChanged, rbDatum.CheckedChanged, rbTime.CheckedChanged
        ' Changing the mode invalidates the previous name for the same reason.
        GenFilename = Nothing
    End Sub

End Class
