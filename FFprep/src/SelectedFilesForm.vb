' Shows the selected files as paths relative to the watch folder that contains them, lets the user
' drop some of them, and writes the remaining full paths back into the caller's list. The
' watch-folder setting is a semicolon-separated list whose entries may be drive paths or UNC
' paths. The nested unc class converts a file path between mapped-drive form and share form using
' the Scripting runtime's drive list, so the path can be compared with either kind of entry.
' getWatchFolderOf, isWatched and getEbenenUnderWatchFolder share that matching loop and differ
' only in what they return.
Imports Scripting
Imports System.IO
Imports FastFinderCommons.Configuration
Public Class SelectedFilesForm

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub Execute(ByVal Files As ArrayList, ByVal conf As ConfigClass)
        Dim trans As TranslationClass = conf.Trans
        Remove.Text = trans.Late(678, "Auswahl verwerfen")

        Remove.Enabled = False
        Label1.Visible = False
        ' The list is laid out in code as a single details column whose row icons come from the
        ' shared file-type image list.
        ListView1.Bounds = New Rectangle(New Point(10, 10), New Size(300, 200))
        ListView1.View = View.Details
        ListView1.SmallImageList = FFPrepMain.imgs.imgsFileTypes
        With ListView1
            .BeginUpdate()
            .Columns(0).Width = -2
            .Items.Clear()

            Dim relPath As String
            For Each s As String In Files
                relPath = s
                ' Each file is looked up on its own, so files under different watch folders are
                ' each shown relative to their own folder.
                Dim BasePath As String = getWatchFolderOf(relPath, conf.AsString(FastFinderCommons.Configuration.ConfigItem.WatchFolder, Nothing))
                If Not BasePath.EndsWith(Path.DirectorySeparatorChar) Then BasePath &= Path.DirectorySeparatorChar
                If relPath.StartsWith(BasePath) Then relPath = relPath.Substring(BasePath.Length)

                ' The lower-cased extension is the image key, so a row gets an icon only if the
                ' image list has that key; the tag keeps the full path.
                With .Items.Add(relPath, Path.GetExtension(s).ToLower)
                    .Tag = s
                End With
            Next
            .EndUpdate()
        End With
        AddHandler ListView1.SelectedIndexChanged, AddressOf ListView1_SelectedIndexChanged
        AddHandler Remove.Click, AddressOf RemoveClick
        AddHandler ListView1.KeyDown, AddressOf ListView1_KeyDown
        AddHandler ListView1.Resize, AddressOf ListView1_Resize

        Me.ShowDialog()

        ' Rows can only be removed, so a changed count means the user dropped some; only then is
        ' the caller's list replaced by the remaining full paths, in display order.
        If ListView1.Items.Count <> Files.Count Then
            Files.Clear()
            For Each li As ListViewItem In Me.ListView1.Items
                Files.Add(li.Tag)
            Next
        End If
    End Sub

    Protected Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Remove.Enabled = ListView1.SelectedIndices.Count > 0
    End Sub

    Protected Sub RemoveClick(ByVal sender As Object, ByVal e As System.EventArgs)
        For Each li As ListViewItem In ListView1.SelectedItems
            li.Remove()
        Next
    End Sub

    Private Sub ListView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Modifiers must be exactly Control, so Ctrl+Shift+A does not select all.
        If e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.A Then
            With ListView1
                For Each li As ListViewItem In .Items
                    li.Selected = True
                Next
            End With
        End If
    End Sub

    ''' <summary>
    ''' Returns the first configured watch entry, trimmed, that is a case-insensitive prefix of the
    ''' path, or an empty string when none matches. UNC entries are compared with the UNC form of
    ''' the path and other entries with its local form, and each form is computed at most once, on
    ''' first need. Blank entries, such as one left by a trailing semicolon, are skipped.
    ''' </summary>
    Public Function getWatchFolderOf(ByVal PathToCheck As String, ByVal configWatchFolder As String) As String
        Dim watcheds As String() = configWatchFolder.Split(";"c)
        Dim pathUNC As String = Nothing
        Dim pathLocal As String = Nothing
        For Each watch As String In watcheds
            If watch.Trim.Length = 0 Then Continue For
            If unc.isUNC(watch) Then
                If pathUNC Is Nothing Then
                    pathUNC = unc.toUNC(PathToCheck)
                End If

                If pathUNC.ToLower.StartsWith(watch.ToLower.Trim) Then
                    Return watch.Trim
                End If
            Else
                If pathLocal Is Nothing Then
                    pathLocal = unc.toLocal(PathToCheck)
                End If

                If pathLocal.ToLower.StartsWith(watch.ToLower.Trim) Then
                    Return watch.Trim
                End If
            End If
        Next

        Return ""
    End Function

    ''' <summary>
    ''' Uses the same matching as getWatchFolderOf, reduced to whether any entry matches; being
    ''' Shared, it needs no form instance.
    ''' </summary>
    Public Shared Function isWatched(ByVal PathToCheck As String, ByVal configWatchFolder As String) As Boolean
        Dim watcheds As String() = configWatchFolder.Split(";"c)
        Dim pathUNC As String = Nothing
        Dim pathLocal As String = Nothing
        For Each watch As String In watcheds
            If watch.Trim.Length = 0 Then Continue For
            If unc.isUNC(watch) Then
                If pathUNC Is Nothing Then
                    pathUNC = unc.toUNC(PathToCheck)
                End If

                If pathUNC.ToLower.StartsWith(watch.ToLower.Trim) Then
                    Return True
                End If
            Else
                If pathLocal Is Nothing Then
                    pathLocal = unc.toLocal(PathToCheck)
                End If

                If pathLocal.ToLower.StartsWith(watch.ToLower.Trim) Then
                    Return True
                End If
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Returns the folder levels between the matching watch folder and the file, padded with empty
    ''' strings to exactly five and cut off after five.
    ''' </summary>
    Public Function getEbenenUnderWatchFolder(ByVal PathToCheck As String, ByVal configWatchFolder As String) As String()
        Dim watcheds As String() = configWatchFolder.Split(";"c)
        Dim pathUNC As String = Nothing
        Dim pathLocal As String = Nothing

        Dim ebenen As String = ""
        For Each watch As String In watcheds
            If watch.Trim.Length = 0 Then Continue For
            If unc.isUNC(watch) Then
                If pathUNC Is Nothing Then
                    pathUNC = unc.toUNC(PathToCheck)
                End If

                If pathUNC.ToLower.StartsWith(watch.ToLower.Trim) Then
                    ebenen = pathUNC.Substring(watch.Trim.Length)
                    Exit For
                End If
            Else
                If pathLocal Is Nothing Then
                    pathLocal = unc.toLocal(PathToCheck)
                End If

                If pathLocal.ToLower.StartsWith(watch.ToLower.Trim) Then
                    ebenen = pathLocal.Substring(watch.Trim.Length)
                    Exit For
                End If
            End If
        Next

        ' Example: watch C:\W and file C:\W\A\B\f.par leave \A\B\f.par, then A\B\f.par, whose
        ' directory A\B fills ret as A, B and three empty strings; a file directly in the watch
        ' folder gives five empty strings.
        If ebenen.StartsWith("\") Then ebenen = ebenen.Substring(1)
        ebenen = Path.GetDirectoryName(ebenen)

        'Ebenen maximal 5
        Dim ret(4) As String
        ret(0) = "" : ret(1) = "" : ret(2) = "" : ret(3) = "" : ret(4) = ""
        Dim split() As String = ebenen.Split("\"c)
        Dim last As Integer = split.Length - 1
        If last > 4 Then last = 4
        For i As Integer = 0 To last
            ret(i) = split(i)
        Next

        Return ret
    End Function

    Public Class unc
        ''' <summary>
        ''' Only a leading double backslash counts as UNC; a mapped drive letter does not.
        ''' </summary>
        Public Shared Function isUNC(ByVal Filename As String) As Boolean
            Return Filename.StartsWith("\\")
        End Function

        Public Shared Function toUNC(ByVal Filename As String) As String
            If isUNC(Filename) Then Return Filename

            ' Only drives with a share name, that is network-mapped drives, are considered. The
            ' first one whose drive path prefixes the file name, ignoring case, has that prefix
            ' replaced by its share. Example: Z: mapped to \\srv\share turns Z:\a\b.par into
            ' \\srv\share\a\b.par.
            Dim fs As New FileSystemObject
            For Each drv As Drive In fs.Drives
                If Not String.IsNullOrEmpty(drv.ShareName) Then
                    If Filename.ToLower.StartsWith(drv.Path.ToLower) Then
                        Dim Rest As String = Filename.Substring(drv.Path.Length)
                        If Rest.StartsWith("\") Then
                            Return drv.ShareName & Rest
                        End If
                        Return drv.ShareName & "\" & Rest
                    End If
                End If
            Next
            Return Filename
        End Function

        Public Shared Function toLocal(ByVal Filename As String) As String
            ' Reverses toUNC: a share prefix is replaced by the drive path of the first drive
            ' mapped to that share, so \\srv\share\a.par becomes Z:\a.par; a path whose share has
            ' no mapped drive, and any non-UNC path, is returned unchanged.
            If isUNC(Filename) Then
                Dim fs As New FileSystemObject
                For Each drv As Drive In fs.Drives
                    If Not String.IsNullOrEmpty(drv.ShareName) Then
                        If Filename.ToLower.StartsWith(drv.ShareName.ToLower) Then
                            Dim Rest As String = Filename.Substring(drv.ShareName.Length)
                            If Rest.StartsWith("\") Then
                                Return drv.Path & Rest
                            End If
                            Return drv.Path & "\" & Rest
                        End If
                    End If
                Next
                Return Filename
            Else
                Return Filename
            End If
        End Function
    End Class

    Private Sub ListView1_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Width -2 on the only column stretches it to the list's new width.
        ListView1.Columns(0).Width = -2
    End Sub

End Class
