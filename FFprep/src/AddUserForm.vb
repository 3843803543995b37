Imports FastFinderCommons
Imports FastFinderCommons.Configuration
Imports System.ComponentModel
Imports System.Data.SqlClient

''' <summary>
''' A modal dialog that collects an optional domain and a user name and, when closed with OK,
''' creates a SQL Server login for that name through the DLM passed to Execute. Execute must
''' therefore run first: it stores the DLM and configuration, sets the translated captions and shows
''' the form. UserName joins or splits the two input fields as "domain\name". The Domains list is
''' filled only when SQLAuthenticate is false, and the SQL statement likewise switches between a
''' password login and a Windows login. A failure keeps the dialog open.
''' </summary>
Public Class AddUserForm
  Dim Config As ConfigClass
  Dim _dlm As DLM
  Dim trans As TranslationClass

  Public Function Execute(ByVal pdlm As DLM, ByVal Config As ConfigClass) As DialogResult
    Me.Config = Config
    _dlm = pdlm
    trans = My.Forms.FFPrepMain.trans

    Label2.Text = trans.Late(533, "Domäne:")
    Label3.Text = trans.Late(270, "Name:")

    Button1.Text = trans.Late(193, "OK")
    Button2.Text = trans.Late(192, "Abbrechen")

    Me.Text = trans.Late(534, "Benutzer hinzufügen")
    Label1.Text = trans.Late(535, "Beachten Sie, daß an der angegebenen Domäne bereits ein Benutzerkonto mit dem angegebenen Namen existieren muß.") & _
        trans.Late(536, "In einer Windows-Arbeitsgruppe geben Sie den Namen des Server-Rechners als Domäne ein.")
    Return Me.ShowDialog
  End Function

  Public Property UserName() As String
    Get
      ' With the domain "CORP" and the name "anna" this returns "CORP\anna"; with an empty domain
      ' it returns just "anna".
      If ComboBox1.Text.Length = 0 Then Return TextBox1.Text Else Return ComboBox1.Text & "\" & TextBox1.Text
    End Get
    Set(ByVal Value As String)
      ' Only the first two segments are used, so "a\b\c" gives domain "a" and name "b". An empty
      ' value yields one empty segment and clears both fields.
      Dim s As String() = Value.Split("\"c)
      If s.Length > 1 Then
        ComboBox1.Text = s(0)
        TextBox1.Text = s(1)
      Else
        ComboBox1.Text = ""
        TextBox1.Text = s(0)
      End If
    End Set
  End Property

  Public Property Domains() As System.Collections.IEnumerable
    Get
      Return ComboBox1.Items
    End Get
    Set(ByVal Value As System.Collections.IEnumerable)
      ComboBox1.Items.Clear()
      ' Under SQL authentication the domain list stays empty.
      If Not SQLAuthenticate() Then
        For Each Domain As String In Value
          ' Duplicate domain names are skipped, so each one appears once.
          If Not ComboBox1.Items.Contains(Domain) Then ComboBox1.Items.Add(Domain)
        Next
      End If
    End Set
  End Property

  Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
    If Me.DialogResult = Windows.Forms.DialogResult.OK Then
      Me.Cursor = Cursors.WaitCursor

      Try
        ' The inner Try handles only SqlException. Any other exception reaches the outer Catch.
        Try
          Dim SQL As String
          If SQLAuthenticate() Then
            ' "]" is doubled for the bracketed identifier and "'" is doubled inside the string
            ' literal, so such characters in the name do not end either one early.
            SQL = "CREATE LOGIN [" & Me.UserName.Replace("]", "]]") & "] WITH PASSWORD='" & Me.UserName.Replace("'", "''") & "' , CHECK_EXPIRATION=OFF, CHECK_POLICY=OFF"
          Else
            SQL = "CREATE LOGIN [" & Me.UserName.Replace("]", "]]") & "] FROM WINDOWS"
          End If
          _dlm.SQLExecute(SQL, 1, "DLM_SE", Nothing)
        Catch ex As SqlException
          If ex.Number <> 15025 Then ' Benutzer bereits vorhanden
            FastFinderCommons.ExceptionBoxForm.ExceptionBox("SQL.User.Add", ex)
            ' Cancelling the close keeps the dialog open, so the user can correct the input.
            e.Cancel = True
          End If
        End Try
      Catch ex As Exception
        FastFinderCommons.ExceptionBoxForm.ExceptionBox("SQL.User.Add", ex)
        e.Cancel = True
      Finally
        Me.Cursor = Cursors.Default
      End Try
    End If
    MyBase.OnClosing(e)
  End Sub

  Private Sub ComboBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.TextChanged
    ' Only the name is required for OK, so editing the domain re-checks the name field alone.
    Button1.Enabled = (TextBox1.Text.Length > 0)
  End Sub

  Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
    Button1.Enabled = (TextBox1.Text.Length > 0)
  End Sub
End Class
