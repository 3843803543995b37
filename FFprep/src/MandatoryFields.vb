' A dialog for choosing which document columns and user-defined fields are mandatory, and for
' which of the file extensions .asm, .par, .dft, .psm and .pwd. execute loads the stored rows into
' one side of a ListBoxMover and fills the other side with standard columns and distinct user
' field names, then shows the form modally. Each entry is a MandatoryRow whose extra "SEType" key
' holds the chosen extensions; the checkboxes edit it for the last selected entry. On OK, every
' stored row whose Name starts with Pflichtfeld is deleted and the rows from lbm.getVisible are
' inserted again.
Imports System.Data.SqlClient

Imports FastFinderCommons
Imports TransClass = FastFinderCommons.Configuration.TranslationClass

Public Class MandatoryFields
    Inherits Form

    ''' <summary>
    ''' Prefix of the Name column for all rows handled here: rows are matched by StartsWith on read
    ''' and by LIKE 'Pflichtfeld%' on delete. A ".ext" suffix limits a row to one file type.
    ''' </summary>
    Private Const Mandatory As String = "Pflichtfeld"
    ''' <summary>
    ''' Five four-character extensions give 20 characters; writeMandatoryTable treats an SEType of
    ''' exactly this length as "all types".
    ''' </summary>
    Private Const allSETypes As String = ".asm.par.dft.psm.pwd"

    Private _trans As TransClass
    Private _theDLM As DLM

    Public Sub New(ByVal trans As TransClass, ByVal theDLM As DLM)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _trans = trans
        _theDLM = theDLM

        lbm = New ListBoxMover(trans, 505, 217, True)
        pnlListBoxMover.Controls.Add(lbm)
        ' The mover's UpdateEditBoxes event drives showSETypes, which keeps the five checkboxes in
        ' step with the selected entry.
        AddHandler lbm.UpdateEditBoxes, New ListBoxMover.UpdateEditBoxesEventHandler(AddressOf showSETypes)
        lastSelectedItem = Nothing

        ' Config is loaded for the login name and supplies the user-friendly column names used as
        ' display text and as dictionary keys.
        Config = New FastFinderCommons.Configuration.ConfigClass With {.Trans = trans}
        Config.Load(theDLM.LoginName)
        ' Keyed by display text, so several stored rows for the same field merge into one entry.
        mandatoryTable = New Dictionary(Of String, MandatoryRow)

        cbUserFields.Checked = True
        AddHandler cbUserFields.Click, AddressOf cbUserFields_Click
    End Sub

    REM HACK: make typesafe dictionary instead generalized dictionary
    Private Class MandatoryRow
        Inherits Dictionary(Of String, String)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function ToString() As String
            Return MyBase.Item("ToString")
        End Function

    End Class

    Private WithEvents lbm As ListBoxMover
    Private lastSelectedItem As MandatoryRow
    Private Config As FastFinderCommons.Configuration.ConfigClass
    Private mandatoryTable As Dictionary(Of String, MandatoryRow)
    ''' <summary>
    ''' Set when loading fails; execute then skips saving, because saving deletes all stored rows
    ''' first.
    ''' </summary>
    Private readFailed As Boolean

    Public Sub execute()
        Text = _trans.Late(1143, "Pflichtfelder definieren")
        btnOK.Text = _trans.Late(193, "OK")
        btnCancel.Text = _trans.Late(192, "Abbrechen")

        cbPwd.Text = _trans.Late(1144, "Schweissteil")
        cbPsm.Text = _trans.Late(1145, "Blechteil")
        cbDft.Text = _trans.Late(1146, "Zeichnung")
        cbPar.Text = _trans.Late(1147, "Bauteil")
        cbAsm.Text = _trans.Late(1148, "Zusammenbau")
        cbUserFields.Text = _trans.Late(1149, "Zeige benutzerdefinierte Felder")

        ShowIcon = False
        ShowInTaskbar = False

        ' readMandatoryTable must run first: both get* methods skip fields already present in
        ' mandatoryTable.
        readMandatoryTable()
        getStandardFields()
        getUserFields()

        If ShowDialog() = DialogResult.OK AndAlso Not readFailed Then
            removeMandatoryFromDB()
            writeMandatoryTable()
            _theDLM.SQLExecute("", 6, "DLM_SE", Nothing)
        End If
    End Sub

#Region "Read & Write Mandatory read-only table"

    Private Sub readMandatoryTable()
        Dim row As MandatoryRow

        Dim theTable As DLM.TableSpec = DLM.Tables(DLM.TableIdx.Mandatory)
        Dim fieldSpecs = theTable.Fields
        Dim sqlCommand = "SELECT * FROM " + theTable.Name
        Dim dataReader As SqlDataReader = _theDLM.SQLExecute(sqlCommand, 3, "DLM_SE", Nothing)
        With dataReader
            Try

                While .Read
                    Dim tableRowName = .Item("Name").ToString
                    If tableRowName Is Nothing Then Throw New Exception

                    ' Rows whose Name lacks the prefix are ignored.
                    If tableRowName.StartsWith(Mandatory) Then

                        row = New MandatoryRow
                        For Each fieldSpec As DLM.FieldSpec In fieldSpecs
                            row.Add(fieldSpec.Name, .Item(fieldSpec.Name).ToString)
                        Next

                        ' Custom rows show Bezeichnung plus a translated suffix; standard rows
                        ' show Config's friendly name for the column.
                        If row("ID_Nr").Equals("Custom") Then
                            row.Add("ToString", row("Bezeichnung") + _trans.Late(742, " (Benutzerdefiniert)"))
                        Else
                            row.Add("ToString", Config.get_DoKColumnByName(row("Bezeichnung").Trim).UserFriendlyName)
                        End If

                        Dim SEType As String = ""
                        ' Example: Name "Pflichtfeld.par" gives ".par"; a plain "Pflichtfeld" has
                        ' no dot and stands for all five types.
                        Dim separatorPos = tableRowName.LastIndexOf("."c)
                        If separatorPos > -1 Then
                            SEType = tableRowName.Substring(separatorPos)
                        Else
                            SEType = allSETypes
                        End If

                        ' A field stored as "Pflichtfeld.asm" and "Pflichtfeld.dft" becomes one
                        ' entry with SEType ".asm.dft". The later row only adds its extension, and
                        ' its other values are dropped.
                        If mandatoryTable.ContainsKey(row("ToString")) Then
                            mandatoryTable(row("ToString")).Item("SEType") += SEType
                        Else
                            row.Add("SEType", SEType)
                            mandatoryTable.Add(row("ToString"), row)
                        End If
                    End If
                End While

            Catch ex As Exception
                readFailed = True
                ExceptionBoxForm.ExceptionBox("MandatoryFields.Read", ex)
            Finally
                ' Runs even after a failure, so whatever was read is still listed and the reader
                ' is closed.
                For Each row In mandatoryTable.Values
                    lbm.Add(row, True)
                Next
                .Close()
                _theDLM.SQLExecute("", 6, "DLM_SE", Nothing)
            End Try
        End With
    End Sub

    ''' <summary>
    ''' First saves the checkbox state into the previously selected row, then loads the new row into
    ''' the checkboxes. Reversing this order would copy one row's types onto the next.
    ''' </summary>
    Private Sub showSETypes(ByVal selectedItem As Object)
        Dim selectedRow As MandatoryRow
        If lastSelectedItem IsNot Nothing Then
            selectedRow = lastSelectedItem
            Dim SEType As String = ""

            ' Fixed order, so checking all five yields exactly allSETypes.
            If cbAsm.Checked Then SEType += ".asm"
            If cbPar.Checked Then SEType += ".par"
            If cbDft.Checked Then SEType += ".dft"
            If cbPsm.Checked Then SEType += ".psm"
            If cbPwd.Checked Then SEType += ".pwd"

            selectedRow("SEType") = SEType
        End If

        If selectedItem Is Nothing Then
            lastSelectedItem = Nothing
            cbAsm.Checked = False
            cbPar.Checked = False
            cbDft.Checked = False
            cbPsm.Checked = False
            cbPwd.Checked = False
        Else
            selectedRow = CType(selectedItem, MandatoryRow)
            lastSelectedItem = selectedRow

            cbAsm.Checked = selectedRow("SEType").IndexOf(".asm") > -1
            cbPar.Checked = selectedRow("SEType").IndexOf(".par") > -1
            cbDft.Checked = selectedRow("SEType").IndexOf(".dft") > -1
            cbPsm.Checked = selectedRow("SEType").IndexOf(".psm") > -1
            cbPwd.Checked = selectedRow("SEType").IndexOf(".pwd") > -1
        End If
    End Sub

    ''' <summary>
    ''' Offers each DokReg column that is not an AdditionalField, has a non-empty friendly name and
    ''' is not already chosen. Defaults come from the SQL type; columns of other types get no key at
    ''' all.
    ''' </summary>
    Private Sub getStandardFields()
        Dim mandatoryFieldSpecs As List(Of DLM.FieldSpec) = DLM.Tables(DLM.TableIdx.Mandatory).Fields
        Dim dokFieldSpecs As List(Of DLM.FieldSpec) = DLM.Tables(DLM.TableIdx.DokReg).Fields
        For Each dokFieldSpec As DLM.FieldSpec In dokFieldSpecs
            If TypeOf dokFieldSpec IsNot DLM.AdditionalField Then
                Dim userFriendlyName = Config.get_DoKColumnByName(dokFieldSpec.Name).UserFriendlyName
                If mandatoryTable.ContainsKey(userFriendlyName) Then Continue For
                If userFriendlyName.Length > 0 Then

                    Dim row = New MandatoryRow
                    For Each fieldSpec In mandatoryFieldSpecs
                        Select Case fieldSpec.SqlDBType
                            Case SqlDbType.NVarChar
                                row.Add(fieldSpec.Name, "")
                            Case SqlDbType.Bit
                                row.Add(fieldSpec.Name, "True")
                            Case SqlDbType.Float
                                row.Add(fieldSpec.Name, "0.0")
                        End Select
                    Next

                    row("Name") = Mandatory
                    row("Bezeichnung") = dokFieldSpec.Name
                    row.Add("ToString", userFriendlyName)
                    ' New entries default to all file types.
                    row.Add("SEType", allSETypes)

                    lbm.Add(row, False)
                End If
            End If
        Next
    End Sub

    Private Sub writeMandatoryTable()
        ' Selecting the first entry and calling showSETypes stores the pending checkbox edits of
        ' the row being edited before the rows are read.
        lbm.SelectIndex(0)

        showSETypes(lbm.getSelectedItem)

        For Each row As MandatoryRow In lbm.getVisible
            Dim theSEType As String = row.Item("SEType")

            ' All types write one plain "Pflichtfeld" row. An empty SEType writes nothing, so the
            ' field stops being mandatory.
            If theSEType.Length = allSETypes.Length Then
                row.Item("Name") = Mandatory
                writeRow(row)

            ElseIf theSEType.Length > 0 Then
                ' Example: ".asm.dft" → "asm.dft" → {"asm","dft"} → rows "Pflichtfeld.asm" and
                ' "Pflichtfeld.dft".
                Dim SETypes As String() = Split(theSEType.Substring(1), ".")

                For Each theSeType1 As String In SETypes
                    ' The same row object is modified and inserted once per extension.
                    row.Item("Name") = "Pflichtfeld." + theSeType1
                    writeRow(row)
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only NVarChar values come from the row; Bit columns are always written as True and Float
    ''' columns as 0, whatever the row holds.
    ''' </summary>
    Private Sub writeRow(ByVal row As MandatoryRow)
        Dim theTable As DLM.TableSpec = DLM.Tables(DLM.TableIdx.Mandatory)
        Dim fieldSpecs = theTable.Fields
        For Each fieldSpec As DLM.FieldSpec In fieldSpecs
            Select Case fieldSpec.SqlDBType
                Case SqlDbType.NVarChar
                    _theDLM.SQLParam(theTable, fieldSpec.Name, row.Item(fieldSpec.Name))
                Case SqlDbType.Bit
                    _theDLM.SQLParam(theTable, fieldSpec.Name, True)
                Case SqlDbType.Float
                    Dim x As Double = 0
                    _theDLM.SQLParam(theTable, fieldSpec.Name, x)
            End Select
        Next
        Dim sqlCommand As String = _theDLM.CreateInsertCommandText(DLM.Tables(DLM.TableIdx.Mandatory))
        _theDLM.SQLExecute(sqlCommand, 1, "DLM_SE", Nothing)
    End Sub

    Private Sub getUserFields()
        Dim mandatoryFieldSpecs As List(Of DLM.FieldSpec) = DLM.Tables(DLM.TableIdx.Mandatory).Fields

        Dim sqlCommand = _
            "SELECT DISTINCT Name FROM " + _
            DLM.Tables(DLM.TableIdx.UsrReg).Name
        Dim dataReader As SqlDataReader = _theDLM.SQLExecute(sqlCommand, 3, "DLM_SE", Nothing)

        With dataReader
            Try
                ' BrowserTimeout is read as seconds: a TimeSpan tick is 100 ns, so 30 gives
                ' 300,000,000 ticks, or 30 s.
                Dim timeOut As New TimeSpan(Config.AsInteger(FastFinderCommons.Configuration.ConfigItem.BrowserTimeout) * 10000000)
                Dim startTicks As DateTime = DateTime.Now

                While .Read
                    Try
                        ' Once the timeout has passed, the remaining names are not read.
                        If DateTime.Now.Subtract(startTicks).CompareTo(timeOut) > 0 Then Exit While

                        Dim name = CType(.Item(0), String)
                        Dim cusName = name + _trans.Late(742, " (Benutzerdefiniert)")
                        ' Names already chosen on load or kept across a toggle are skipped.
                        If mandatoryTable.ContainsKey(cusName) Then Continue While

                        Dim row = New MandatoryRow
                        For Each fieldSpec As DLM.FieldSpec In mandatoryFieldSpecs
                            Select Case fieldSpec.SqlDBType
                                Case SqlDbType.NVarChar
                                    row.Add(fieldSpec.Name, "")
                                Case SqlDbType.Bit
                                    row.Add(fieldSpec.Name, "True")
                                Case SqlDbType.Float
                                    row.Add(fieldSpec.Name, "0.0")

                            End Select
                        Next

                        row("Name") = Mandatory
                        ' Marks the row as custom, so readMandatoryTable later rebuilds the same
                        ' display text for it.
                        row("ID_Nr") = "Custom"
                        row("Bezeichnung") = name
                        row.Add("ToString", cusName)
                        row.Add("SEType", allSETypes)

                        lbm.Add(row, False)
                    Catch
                    End Try
                End While
            Catch ex As Exception
            Finally
                .Close()
                _theDLM.SQLExecute("", 6, "DLM_SE", Nothing)
            End Try
        End With
    End Sub

    Private Sub removeMandatoryFromDB()
        Dim sqlCommand = _
            "DELETE FROM " + DLM.Tables(DLM.TableIdx.Mandatory).Name + _
            " WHERE Name LIKE '" + Mandatory + "%'"

        ' Removes both the all-types rows and the per-extension rows before writeMandatoryTable
        ' inserts the new set.
        _theDLM.SQLExecute(sqlCommand, 1, "DLM_SE", Nothing)
    End Sub

#Region "User Fields switch button"

    ''' <summary>
    ''' Copies the currently chosen rows into mandatoryTable so the refill skips them, then rebuilds
    ''' the available list with or without user fields.
    ''' </summary>
    Private Sub cbUserFields_Click(ByVal sender As Object, ByVal e As EventArgs)
        mandatoryTable.Clear()
        For Each row As MandatoryRow In lbm.getVisible
            mandatoryTable(row("ToString")) = row
        Next
        lbm.ClearAvailable()
        If cbUserFields.Checked Then
            getStandardFields()
            getUserFields()
        Else
            getStandardFields()
        End If
    End Sub
#End Region

#End Region
End Class
