Imports System.Data.SqlClient
Imports FastFinderCommons.Configuration

''' <summary>
''' Makes a new file name by the method of the file name assistant (DateinamenAssiConfigClass):
''' the next free running number, the date and a number, the date and time, or the values of
''' document fields (Properties) and fixed texts, followed by the next free running number when
''' the setting D_ERW_EIG_ERWEITERUNG is on. "Free" means that no file name in the documents table
''' of the database has it; running numbers count over all document types when
''' D_ERW_EIG_ERWEITERUNG_GLOBAL is on (start value LfdNr), else per extension (start values
''' LfdNrAsm, LfdNrDft, LfdNrPar, LfdNrPsm, LfdNrPwd). They have DLM_LongNr digits.
''' </summary>
Public Class GenerateFileName
    ''' <summary>A field the name is made of has no value; the result is then "".</summary>
    Public Event GenerationError(ByVal item As DLM.FieldIDs)

    Private ReadOnly _config As ConfigClass
    Private ReadOnly _dlm As DLM
    Private _ext As String = ""

    Public Property DateinamenAssiConfig As DateinamenAssiConfigClass
    ''' <summary>Values of the document's fields.</summary>
    Public Property Properties As New Dictionary(Of DLM.FieldIDs, String)

    Public Sub New(ByVal Config As ConfigClass, ByVal theDLM As DLM)
        _config = Config
        _dlm = theDLM
    End Sub

    Public Property DoksRow As Dictionary(Of DLM.FieldIDs, String)
        Get
            Return Properties
        End Get
        Set(ByVal value As Dictionary(Of DLM.FieldIDs, String))
            Properties = value
        End Set
    End Property

    ''' <summary>Extension of the new file, with or without dot; without one that of the file name field.</summary>
    Public Property Erweiterung As String
        Get
            If _ext.Length = 0 AndAlso Properties IsNot Nothing AndAlso Properties.ContainsKey(DLM.FieldIDs.Dateiname) Then Return IO.Path.GetExtension(Properties(DLM.FieldIDs.Dateiname)).ToLower
            Return _ext
        End Get
        Set(ByVal value As String)
            _ext = If(value, "").ToLower
            If _ext.Length > 0 AndAlso Not _ext.StartsWith(".") Then _ext = "." & _ext
        End Set
    End Property

    Public ReadOnly Property Filename As String
        Get
            Return GenerateAndGetFilename()
        End Get
    End Property

    ''' <summary>The new file name with extension; "" after GenerationError.</summary>
    Public Function GenerateAndGetFilename() As String
        Dim conf As DateinamenAssiConfigClass = If(DateinamenAssiConfig, New DateinamenAssiConfigClass(_config))
        Dim Name As String
        Select Case conf.TypeValue
            Case DateinamenAssiConfigClass.Types.DateAndNumber
                Dim d As String = Now.ToString("yyMMdd")
                Name = d & NextNumber(d, 3, 1, True)
            Case DateinamenAssiConfigClass.Types.DateAndTime
                Name = Now.ToString("yyMMddHHmm")
                If Names(Name, True).Contains(Name, StringComparer.OrdinalIgnoreCase) Then Name &= "_" & NextNumber(Name & "_", 0, 1, True)
            Case DateinamenAssiConfigClass.Types.Properties
                Name = ""
                For Each c As DNColumnConfig In conf.TheColumns
                    If c Is Nothing OrElse Not c.Visible Then Continue For
                    Dim v As String = Nothing
                    If c.DBFieldID = DLM.FieldIDs.NONE Then
                        v = c.Value
                    ElseIf Properties IsNot Nothing AndAlso Properties.ContainsKey(c.DBFieldID) AndAlso Properties(c.DBFieldID).Length > 0 Then
                        v = Properties(c.DBFieldID)
                    ElseIf c.Value <> "%" Then
                        v = c.Value
                    End If
                    If String.IsNullOrEmpty(v) Then
                        RaiseEvent GenerationError(c.DBFieldID)
                        Return ""
                    End If
                    Name &= v
                Next
                If _config.AsBoolean(ConfigItem.D_ERW_EIG_ERWEITERUNG, "") Then Name &= NextNumber(Name, Digits, Start, AllTypes)
            Case Else
                Name = NextNumber("", Digits, Start, AllTypes)
        End Select
        Return Name & Erweiterung
    End Function

    Private ReadOnly Property Digits As Integer
        Get
            Return _config.AsInteger(ConfigItem.DLM_LongNr, "")
        End Get
    End Property

    Private ReadOnly Property AllTypes As Boolean
        Get
            Return _config.AsBoolean(ConfigItem.D_ERW_EIG_ERWEITERUNG_GLOBAL, "")
        End Get
    End Property

    ''' <summary>First running number: LfdNr, or per extension when the numbers are not counted over all types.</summary>
    Private ReadOnly Property Start As Long
        Get
            Dim ci As ConfigItem = ConfigItem.LfdNr
            If Not AllTypes Then
                Select Case Erweiterung
                    Case ".asm" : ci = ConfigItem.LfdNrAsm
                    Case ".dft" : ci = ConfigItem.LfdNrDft
                    Case ".par" : ci = ConfigItem.LfdNrPar
                    Case ".psm" : ci = ConfigItem.LfdNrPsm
                    Case ".pwd" : ci = ConfigItem.LfdNrPwd
                End Select
            End If
            Dim v As Object = _config.AsObject(ci, "")
            Return If(v Is Nothing OrElse "".Equals(v), 0L, CLng(v))
        End Get
    End Property

    ''' <summary>
    ''' The next free number after Prefix (at least Start; with Digits &gt; 0 padded to that many
    ''' digits and only such numbers count): one more than the highest number of the file names
    ''' Prefix + number in the documents table.
    ''' </summary>
    Private Function NextNumber(ByVal Prefix As String, ByVal Digits As Integer, ByVal Start As Long, ByVal AllTypes As Boolean) As String
        Dim n As Long = Start - 1
        For Each f As String In Names(Prefix, AllTypes)
            Dim rest As String = f.Substring(Prefix.Length), v As Long
            If rest.Length = 0 OrElse (Digits > 0 AndAlso rest.Length <> Digits) OrElse Not rest.All(AddressOf Char.IsDigit) OrElse Not Long.TryParse(rest, v) Then Continue For
            If v > n Then n = v
        Next
        Return (n + 1).ToString(New String("0"c, Math.Max(1, Digits)))
    End Function

    ''' <summary>
    ''' Names (without extension and member) of the documents table that begin with Prefix, of any
    ''' extension when AllTypes, else of this one.
    ''' </summary>
    Private Function Names(ByVal Prefix As String, ByVal AllTypes As Boolean) As List(Of String)
        Dim l As New List(Of String)
        Using conn As SqlConnection = _dlm.OpenConnection(),
              cmd As New SqlCommand(String.Format("SELECT [{0}] FROM {1} WHERE [{0}] LIKE @Name", DLM.DFN(DLM.FieldIDs.Dateiname), DLM.Tables(DLM.TableIDs.Dok).Name), conn)
            ' "_" matches any one character: the pattern may find more names, which are checked below.
            cmd.Parameters.Add("@Name", SqlDbType.NVarChar, 255).Value = Prefix.Replace("[", "_") & "%"
            Using r As SqlDataReader = cmd.ExecuteReader()
                While r.Read
                    Dim f As String = DLM.RemoveMemberName(DLM.getString(r(0), ""))
                    If Not AllTypes AndAlso Not IO.Path.GetExtension(f).Equals(Erweiterung, StringComparison.OrdinalIgnoreCase) Then Continue While
                    f = IO.Path.GetFileNameWithoutExtension(f)
                    If f.StartsWith(Prefix, StringComparison.OrdinalIgnoreCase) Then l.Add(f)
                End While
            End Using
        End Using
        Return l
    End Function
End Class

''' <summary>Shows the name the file name assistant makes for a document; the user may change it.</summary>
Public Class DateinamenAssistent
    Inherits Form
    Private ReadOnly _gen As GenerateFileName
    Private ReadOnly txtName As New TextBox With {.Location = New Point(12, 32), .Width = 360}
    Private ReadOnly lblInfo As New Label With {.Location = New Point(12, 60), .Size = New Size(360, 34)}

    Public Sub New(ByVal DoksRow As Dictionary(Of DLM.FieldIDs, String), ByVal Config As ConfigClass, ByVal theDLM As DLM)
        _gen = New GenerateFileName(Config, theDLM) With {.Properties = If(DoksRow, New Dictionary(Of DLM.FieldIDs, String))}
        AddHandler _gen.GenerationError, Sub(f) lblInfo.Text = String.Format("Das Feld ""{0}"" hat keinen Wert.", Config.UserFriendlyName(f))
        Text = Config.Trans.Late(507, "Dateinamen Assistent")
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(384, 136)
        Dim lbl As New Label With {.Text = "Neuer Dateiname:", .Location = New Point(12, 12), .AutoSize = True}
        Dim btnNew As New Button With {.Text = "Neu erzeugen", .Location = New Point(12, 100), .Width = 110}
        Dim ok As New Button With {.Text = Config.Trans.Late(193, "OK"), .DialogResult = DialogResult.OK, .Location = New Point(206, 100), .Width = 80}
        Dim cancel As New Button With {.Text = Config.Trans.Late(192, "Abbrechen"), .DialogResult = DialogResult.Cancel, .Location = New Point(292, 100), .Width = 80}
        Controls.AddRange({lbl, txtName, lblInfo, btnNew, ok, cancel})
        AcceptButton = ok : CancelButton = cancel
        AddHandler btnNew.Click, Sub() Generate()
    End Sub

    Public WriteOnly Property Erweiterung As String
        Set(ByVal value As String)
            _gen.Erweiterung = value
        End Set
    End Property

    ''' <summary>The chosen name with extension.</summary>
    Public ReadOnly Property FileName As String
        Get
            Return txtName.Text
        End Get
    End Property

    Private Sub Generate()
        lblInfo.Text = ""
        Try
            txtName.Text = _gen.GenerateAndGetFilename
        Catch ex As Exception
            lblInfo.Text = ex.Message
        End Try
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Generate()
    End Sub
End Class

''' <summary>Asks for a new file name (without extension), typed or made by the assistant.</summary>
Public Class InputDN
    Inherits Form
    Public Config As ConfigClass
    Public DLM As DLM
    Public DoksRow As Dictionary(Of FastFinderCommons.DLM.FieldIDs, String)
    Private ReadOnly txtName As New TextBox With {.Location = New Point(12, 32), .Width = 360}
    Private ReadOnly btnAssi As New Button With {.Text = "Assistent...", .Location = New Point(12, 64), .Width = 110}
    Private ReadOnly ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(206, 64), .Width = 80}
    Private ReadOnly cancel As New Button With {.Text = "Abbrechen", .DialogResult = DialogResult.Cancel, .Location = New Point(292, 64), .Width = 80}
    Private _fromAssi As String
    Private _name As String

    Public Sub New()
        Text = "Dateiname"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(384, 100)
        Dim lbl As New Label With {.Text = "Neuer Dateiname:", .Location = New Point(12, 12), .AutoSize = True}
        Controls.AddRange({lbl, txtName, btnAssi, ok, cancel})
        AcceptButton = ok : CancelButton = cancel
        AddHandler btnAssi.Click, AddressOf Assistent
    End Sub

    ''' <summary>In: the current name; out: the new name, Nothing when cancelled.</summary>
    Public Property FileName As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
            txtName.Text = If(value, "")
        End Set
    End Property

    ''' <summary>True when the name is the one the assistant made.</summary>
    Public ReadOnly Property IsFromAssi As Boolean
        Get
            Return _fromAssi IsNot Nothing AndAlso _fromAssi = _name
        End Get
    End Property

    Private Sub Assistent(ByVal sender As Object, ByVal e As EventArgs)
        Using a As New DateinamenAssistent(DoksRow, Config, DLM)
            If a.ShowDialog(Me) = DialogResult.OK Then
                _fromAssi = IO.Path.GetFileNameWithoutExtension(a.FileName)
                txtName.Text = _fromAssi
            End If
        End Using
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        If Config IsNot Nothing Then
            btnAssi.Text = Config.Trans.Late(856, "Assistent...")
            ok.Text = Config.Trans.Late(193, "OK")
            cancel.Text = Config.Trans.Late(192, "Abbrechen")
        End If
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        _name = If(DialogResult = DialogResult.OK, txtName.Text, Nothing)
        MyBase.OnFormClosed(e)
    End Sub
End Class

Namespace AppSettings

    ''' <summary>Setup of names by running number: the number of digits (DLM_LongNr).</summary>
    Public Class DNbyLfdeNrSetup
        Inherits Form
        Public Property DateinamenAssiConfig As DateinamenAssiConfigClass
        Private ReadOnly _config As ConfigClass
        Private ReadOnly numDigits As New NumericUpDown With {.Location = New Point(160, 12), .Width = 60, .Minimum = 0, .Maximum = 18}

        Public Sub New(ByVal Config As ConfigClass, ByVal theDLM As DLM, ByVal x As Object)
            _config = Config
            Text = Config.Trans.Late(819, "über laufende Nummer")
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(300, 84)
            numDigits.Value = Math.Min(18, Math.Max(0, Config.AsInteger(ConfigItem.DLM_LongNr, "")))
            Dim lbl As New Label With {.Text = "Anzahl Stellen:", .Location = New Point(12, 14), .AutoSize = True}
            Dim ok As New Button With {.Text = Config.Trans.Late(193, "OK"), .DialogResult = DialogResult.OK, .Location = New Point(122, 48), .Width = 80}
            Dim cancel As New Button With {.Text = Config.Trans.Late(192, "Abbrechen"), .DialogResult = DialogResult.Cancel, .Location = New Point(208, 48), .Width = 80}
            Controls.AddRange({lbl, numDigits, ok, cancel})
            AcceptButton = ok : CancelButton = cancel
        End Sub

        ''' <summary>OK stores the method and the digits as settings of all users.</summary>
        Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
            If DialogResult = DialogResult.OK Then
                _config.AsInteger(ConfigItem.DLM_LongNr, "") = CInt(numDigits.Value)
                DateinamenAssiConfig.SaveToConfig(_config)
            End If
            MyBase.OnFormClosed(e)
        End Sub
    End Class

    ''' <summary>
    ''' Setup of names from properties: the chosen name parts, in order (document fields and fixed
    ''' texts), from the text fields of the documents table.
    ''' </summary>
    Public Class DNbyPropertiesSetup
        Inherits Form
        Private _assi As DateinamenAssiConfigClass
        Private ReadOnly _config As ConfigClass
        Private ReadOnly lbm As ListBoxMover
        Private ReadOnly txtFixed As New TextBox With {.Dock = DockStyle.Fill}

        Public Sub New(ByVal Config As ConfigClass, ByVal theDLM As DLM, ByVal x As Object)
            _config = Config
            lbm = New ListBoxMover(Config.Trans, 0, 0, False)
            Text = Config.Trans.Late(507, "Dateinamen Assistent")
            StartPosition = FormStartPosition.CenterParent
            ShowInTaskbar = False
            ClientSize = New Size(520, 360)
            Dim bottom As New Panel With {.Dock = DockStyle.Bottom, .Height = 64, .Padding = New Padding(6)}
            Dim fixedRow As New Panel With {.Dock = DockStyle.Top, .Height = 26}
            Dim btnFixed As New Button With {.Text = "Text hinzufügen", .Dock = DockStyle.Right, .Width = 120}
            fixedRow.Controls.Add(txtFixed) : fixedRow.Controls.Add(btnFixed)
            Dim ok As New Button With {.Text = Config.Trans.Late(193, "OK"), .DialogResult = DialogResult.OK, .Location = New Point(340, 34), .Width = 80}
            Dim cancel As New Button With {.Text = Config.Trans.Late(192, "Abbrechen"), .DialogResult = DialogResult.Cancel, .Location = New Point(428, 34), .Width = 80}
            bottom.Controls.AddRange({fixedRow, ok, cancel})
            Controls.Add(lbm)
            Controls.Add(bottom)
            AcceptButton = ok : CancelButton = cancel
            AddHandler btnFixed.Click, Sub()
                                           If txtFixed.Text.Length > 0 Then lbm.Add("""" & txtFixed.Text & """", New DNColumnConfig With {.Visible = True, .DBFieldID = FastFinderCommons.DLM.FieldIDs.NONE, .Value = txtFixed.Text}, True)
                                           txtFixed.Text = ""
                                       End Sub
        End Sub

        Public Property DateinamenAssiConfig As DateinamenAssiConfigClass
            Get
                Return _assi
            End Get
            Set(ByVal value As DateinamenAssiConfigClass)
                _assi = value
                lbm.Clear()
                Dim chosen As New HashSet(Of FastFinderCommons.DLM.FieldIDs)
                For Each c As DNColumnConfig In value.TheColumns
                    If c Is Nothing OrElse Not c.Visible Then Continue For
                    If c.DBFieldID = FastFinderCommons.DLM.FieldIDs.NONE Then
                        lbm.Add("""" & c.Value & """", c, True)
                    Else
                        lbm.Add(_config.UserFriendlyName(c.DBFieldID), c, True)
                        chosen.Add(c.DBFieldID)
                    End If
                Next
                For Each f As FastFinderCommons.DLM.FieldSpec In FastFinderCommons.DLM.Tables(FastFinderCommons.DLM.TableIDs.Dok).Fields
                    If TypeOf f Is FastFinderCommons.DLM.AdditionalField OrElse f.SqlDBType <> SqlDbType.NVarChar OrElse chosen.Contains(f.FieldID) Then Continue For
                    Dim n As String = _config.UserFriendlyName(f.FieldID)
                    If n.Length > 0 Then lbm.Add(n, New DNColumnConfig With {.Visible = True, .DBFieldID = f.FieldID}, False)
                Next
            End Set
        End Property

        ''' <summary>OK stores the method and the chosen parts as settings of all users.</summary>
        Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
            If DialogResult = DialogResult.OK Then
                _assi.TheColumns = lbm.getVisible.Cast(Of DNColumnConfig).ToList
                _assi.SaveToConfig(_config)
            End If
            MyBase.OnFormClosed(e)
        End Sub
    End Class

End Namespace
