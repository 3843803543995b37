' Maps file paths between mapped drive letters and UNC shares using the drives listed by
' Scripting.FileSystemObject, and matches paths against the semicolon-separated watchedPaths
' setting. Each watched entry is compared with the path converted to the same form, UNC for UNC
' entries and local otherwise, as a case-insensitive prefix.
Imports System.Runtime.InteropServices

Public Class unc

    'NEU Jun 2013
    Public Shared Function isWatched(PathToCheck As String) As Boolean
        ' wenn hier mehrere UNC-Pfade stehen, kann es sein, dass das passende lokale Laufwerk einem
        ' anderen UNC-Pfad, der nicht zutrifft, so ähnlich beginnt
        ' -> bestimmter Verzeichnisname ähnlich
        ' wenn lokale Pfade, ist alles gut. So wird das zur Vorbedingung gemacht, dass entweder kein UNC
        ' oder ein UNC-Pfad angegeben ist,
        ' d.h. das Laufwerk darf nur auf einen lokalen oder UNC-Pfad zeigen.
        Dim wps As String = Config.AsString(Configuration.ConfigItem.watchedPaths, Nothing)
        ' Entries are split on ";" and blank entries are skipped; entries are trimmed only for the
        ' comparison.
        Dim wp() As String = wps.Split(";")
        Dim UNC As String = Nothing
        Dim LOC As String = Nothing
        For Each w As String In wp
            If w.Trim.Length = 0 Then Continue For
            If isUNC(w) Then
                ' Each form is computed once per call, on first need, and reused for later entries
                ' of the same kind.
                If UNC Is Nothing Then UNC = toUNC(PathToCheck)
                If UNC.ToLower.StartsWith(w.ToLower.Trim) Then Return True
            Else
                If LOC Is Nothing Then LOC = toLocal(PathToCheck)
                If LOC.ToLower.StartsWith(w.ToLower.Trim) Then Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the path in the form of the first matching watched entry, or "" when none matches.
    ''' With the entry "\\srv\share" and X: mapped to that share, "X:\a.txt" returns
    ''' "\\srv\share\a.txt".
    ''' </summary>
    Public Shared Function getWatchedPathAndName(PathAndName As String) As String
        Dim wps As String = Config.AsString(Configuration.ConfigItem.watchedPaths, Nothing)
        Dim wp() As String = wps.Split(";")
        For Each w As String In wp
            If w.Trim.Length = 0 Then Continue For
            Dim un As String = Nothing
            Dim lo As String = Nothing
            If isUNC(w) Then
                un = toUNC(PathAndName)
                If un.ToLower.StartsWith(w.ToLower.Trim) Then Return un
            Else
                lo = toLocal(PathAndName)
                If lo.ToLower.StartsWith(w.ToLower.Trim) Then Return lo
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Any path starting with two backslashes counts as UNC; no further check of its form is made.
    ''' </summary>
    Public Shared Function isUNC(Filename As String) As Boolean
        Return Filename.StartsWith("\\")
    End Function

    ''' <summary>
    ''' Uses the first drive that has a share name and whose path prefixes the file name,
    ''' case-insensitively. With Path "X:" and ShareName "\\srv\share", "X:\dir\f.txt" gives rest
    ''' "\dir\f.txt" and returns "\\srv\share\dir\f.txt". A path on an unshared drive comes back
    ''' unchanged.
    ''' </summary>
    Public Shared Function toUNC(Filename As String) As String
        If isUNC(Filename) Then Return Filename
        Dim FSO As New Scripting.FileSystemObject
        Dim l As Scripting.Drive
        For Each l In FSO.Drives
            If Not String.IsNullOrEmpty(l.ShareName) Then
                If Filename.ToLower.StartsWith(l.Path.ToLower) Then
                    Dim rest = Filename.Substring(l.Path.Length)
                    If rest.StartsWith("\") Then
                        Return l.ShareName + rest
                    Else
                        Return l.ShareName + "\" + rest
                    End If
                End If
            End If
        Next
        Return Filename
    End Function

    ''' <summary>
    ''' The reverse of toUNC: the first share name that prefixes the path is replaced by its drive
    ''' path, so "\\srv\share\dir" becomes "X:\dir". Local paths and UNC paths with no mapped drive
    ''' are returned unchanged.
    ''' </summary>
    Public Shared Function toLocal(Filename As String) As String
        If isUNC(Filename) Then
            Dim FSO As New Scripting.FileSystemObject
            Dim l As Scripting.Drive
            For Each l In FSO.Drives
                If Not String.IsNullOrEmpty(l.ShareName) Then
                    If Filename.ToLower.StartsWith(l.ShareName.ToLower) Then
                        Dim rest = Filename.Substring(l.ShareName.Length)
                        If rest.StartsWith("\") Then
                            Return l.Path + rest
                        Else
                            Return l.Path + "\" + rest
                        End If
                    End If
                End If
            Next
            Return Filename
        End If
        Return Filename
    End Function

End Class
