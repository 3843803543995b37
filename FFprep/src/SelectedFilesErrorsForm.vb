' Shows a list of files that failed to process, with their error messages, lets the user drop
' entries, and hands the result back to the caller. Execute fills the list, tagging each row with
' its error entry, and then runs the dialog modally. Afterwards it either returns the remaining
' file names for a retry or writes the remaining error entries back into the caller's list.
' ShowRetryButton takes effect only if set before Execute, since Execute blocks until the dialog
' closes.
Imports System.IO
Imports FFprep.AddToDBForm
Imports FastFinderCommons.Configuration
Public Class SelectedFilesErrorsForm

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overridable Function Execute(ByVal ErrorFiles As ArrayList, ByVal BasePath As String, ByVal trans As TranslationClass) As ArrayList
        ColumnHeader2.Text = trans.Late(638, "Fehlermeldung")
        Button2.Text = trans.Late(639, "Restliche Dateien erneut hinzufügen")
        Me.Text = trans.Late(640, "Fehlerprotokoll")

        Remove.Enabled = False
        AddHandler ListView1.SelectedIndexChanged, AddressOf ListView1_SelectedIndexChanged
        AddHandler Remove.Click, AddressOf RemoveClick
        ' An empty base path hides the caption; otherwise the path is put into the format
        ' placeholder of the caption text.
        If BasePath.Length = 0 Then
            Label1.Visible = False
        Else
            Label1.Text = String.Format(Label1.Text, BasePath)
        End If
        ' Appending the separator makes the prefix strip work on whole folders: base C:\Data and
        ' file C:\Data\x\a.par give x\a.par, while C:\Database\a.par stays as is.
        If Not BasePath.EndsWith(Path.DirectorySeparatorChar) Then BasePath &= Path.DirectorySeparatorChar

        With ListView1
            .BeginUpdate()
            .Items.Clear()

            Dim err As FileError
            For Each err In ErrorFiles
                Dim relPath As String = err.Filename
                If relPath.StartsWith(BasePath) Then relPath = relPath.Substring(BasePath.Length)

                With .Items.Add(relPath)
                    .Tag = err
                    ' Extensions not listed keep the item's default image index.
                    Select Case Path.GetExtension(err.Filename).ToLower
                        Case ".dft"
                            .ImageIndex = 2
                        Case ".asm", ".pwd"
                            .ImageIndex = 1
                        Case ".par", ".psm"
                            .ImageIndex = 0
                    End Select
                    .SubItems.Add(err.Message)
                End With
            Next
            ' Width -1 sizes a column to its longest entry, which would collapse an empty list, so
            ' with no rows -2 sizes it to its header instead.
            If ErrorFiles.Count > 0 Then
                .Columns(0).Width = -1
                .Columns(1).Width = -1
            Else
                .Columns(0).Width = -2
                .Columns(1).Width = -2
            End If
            .EndUpdate()

            ' Button2 returns OK; Button3 and closing by the title bar take the Else branch.
            If Me.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' On OK the caller's error list is emptied and the full names of the rows still
                ' shown are returned for another attempt.
                ErrorFiles.Clear()
                Dim ret As New ArrayList
                For Each li As ListViewItem In .Items
                    ret.Add(CType(li.Tag, FileError).Filename)
                Next
                Return ret
            Else
                ' Otherwise the caller's list is refilled with the error entries of the remaining
                ' rows, and Nothing tells the caller that no retry is wanted.
                ErrorFiles.Clear()
                For Each li As ListViewItem In .Items
                    ErrorFiles.Add(li.Tag)
                Next
                Return Nothing
            End If
        End With

    End Function

    Public Property ShowRetryButton() As Boolean
        Get
            Return Button2.Visible
        End Get
        Set(ByVal Value As Boolean)
            Button2.Visible = Value
        End Set
    End Property

End Class
