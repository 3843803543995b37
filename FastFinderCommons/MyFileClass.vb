Imports System.IO

Partial Public Module Configuration

    ''' <summary>
    ''' A file (or folder) of the watched folders. The name may end with an assembly family member,
    ''' "C:\w\a.asm!m1"; FullName keeps it, RealName is the file on disk. The watched folders
    ''' (";"-separated) are given with the name; a folder matches in its UNC or drive form.
    ''' </summary>
    Public Class MyFileClass
        Private Shared ReadOnly Seps As Char() = {"\"c, "/"c}
        Private _fullName As String
        Private ReadOnly _watchFolders As String
        Private ReadOnly _isFolder As Boolean

        Public Sub New(PathAndName As String, BaseOrWatchFolder As String, IsFolder As Boolean)
            _fullName = If(PathAndName, "")
            _watchFolders = If(BaseOrWatchFolder, "")
            _isFolder = IsFolder
        End Sub

        ''' <summary>The file Path, the platform's separator, FileName+Extension (Extension with its dot).</summary>
        Public Sub New(Path As String, FileName As String, Extension As String, Base As String)
            Me.New(Path.TrimEnd(Seps) & IO.Path.DirectorySeparatorChar & FileName & Extension, Base, False)
        End Sub

        Public Shared Widening Operator CType(f As MyFileClass) As String
            Return f.FullName
        End Operator

        Public Overrides Function ToString() As String
            Return _fullName
        End Function

        ''' <summary>FullName in lower case (FFedge's old code treats the name as a string).</summary>
        Public Function ToLower() As String
            Return _fullName.ToLower
        End Function

        Public ReadOnly Property FullName As String
            Get
                Return _fullName
            End Get
        End Property

        Public ReadOnly Property RealName As String
            Get
                Return DLM.RemoveMemberName(_fullName)
            End Get
        End Property

        ''' <summary>"!member" or "".</summary>
        Public ReadOnly Property Member As String
            Get
                Return _fullName.Substring(RealName.Length)
            End Get
        End Property

        Public ReadOnly Property IsMember As Boolean
            Get
                Return Member.Length > 0
            End Get
        End Property

        ''' <summary>The folder of the file; for a folder the folder itself.</summary>
        Public ReadOnly Property Path As String
            Get
                Dim r As String = RealName.TrimEnd(Seps)
                If _isFolder Then Return r
                Return r.Substring(0, Math.Max(r.LastIndexOfAny(Seps), 0))
            End Get
        End Property

        Public ReadOnly Property FileName As String
            Get
                Return RealName.Substring(RealName.LastIndexOfAny(Seps) + 1)
            End Get
        End Property

        Public ReadOnly Property FileNameWithMember As String
            Get
                Return FileName & Member
            End Get
        End Property

        Public ReadOnly Property FileNameWithoutExtension As String
            Get
                Return FileName.Substring(0, FileName.Length - Extension.Length)
            End Get
        End Property

        ''' <summary>Lower case, with the dot; "" for none.</summary>
        Public ReadOnly Property Extension As String
            Get
                Dim p As Integer = FileName.LastIndexOf("."c)
                Return If(p < 0, "", FileName.Substring(p).ToLower)
            End Get
        End Property

        Public ReadOnly Property IsDraft As Boolean
            Get
                Return Extension = ".dft"
            End Get
        End Property

        Public ReadOnly Property IsSEExtension As Boolean
            Get
                Return Extension.Length > 0 AndAlso Configuration.IsSEExtension(Extension)
            End Get
        End Property

        Public ReadOnly Property Exists As Boolean
            Get
                Return If(_isFolder, Directory.Exists(RealName), File.Exists(RealName))
            End Get
        End Property

        ''' <summary>Key of the file in the database.</summary>
        Public ReadOnly Property Checksum As String
            Get
                Return DLM.Checksum(_fullName)
            End Get
        End Property

        ''' <summary>Key of the file without member; the keys of its members start with it.</summary>
        Public ReadOnly Property BaseChecksum As String
            Get
                Return DLM.Checksum(RealName)
            End Get
        End Property

        Public ReadOnly Property IsUnc As Boolean
            Get
                Return unc.isUNC(_fullName)
            End Get
        End Property

        ''' <summary>Turns the name into its drive form and returns its Path (the folder, CopyBom's target folder).</summary>
        Public Function NormalizeToLocal() As String
            _fullName = unc.toLocal(_fullName)
            Return Path
        End Function

        ''' <summary>Turns the name into its UNC form and returns its Path.</summary>
        Public Function NormalizeToUNC() As String
            _fullName = unc.toUNC(_fullName)
            Return Path
        End Function

        Public Sub CreatePath()
            Directory.CreateDirectory(Path)
        End Sub

        ''' <summary>
        ''' The part of the name below the first watched folder that holds it (whole folder names,
        ''' compared without case, in the folder's UNC or drive form); Nothing when none does.
        ''' </summary>
        Private Function BelowWatchFolder() As String
            For Each w As String In _watchFolders.Split(";"c).Select(Function(x) x.Trim).Where(Function(x) x.Length > 0)
                Dim p As String = If(unc.isUNC(w), unc.toUNC(RealName), unc.toLocal(RealName))
                If IsInFolder(p, w) Then Return p.Substring(w.TrimEnd(Seps).Length).TrimStart(Seps)
            Next
            Return Nothing
        End Function

        ''' <summary>Whether PathToCheck is Folder (trimmed, without its closing separator) or lies below it: whole folder names, compared without case.</summary>
        Public Shared Function IsInFolder(PathToCheck As String, Folder As String) As Boolean
            Dim f As String = Folder.Trim.TrimEnd(Seps)
            Return PathToCheck.StartsWith(f, StringComparison.OrdinalIgnoreCase) AndAlso (PathToCheck.Length = f.Length OrElse Seps.Contains(PathToCheck(f.Length)))
        End Function

        Public ReadOnly Property IsWatched As Boolean
            Get
                Return BelowWatchFolder() IsNot Nothing
            End Get
        End Property

        ''' <summary>
        ''' Folder level 0..4 below the watched folder, "" where there is none: "\\srv\cad\A\B\x.par"
        ''' under "\\srv\cad" has "A", "B", "", "", "".
        ''' </summary>
        Public ReadOnly Property Ebene(Level As Integer) As String
            Get
                Dim rest As String = If(BelowWatchFolder(), "")
                Dim dirs As String() = rest.Split(Seps, StringSplitOptions.RemoveEmptyEntries)
                Dim n As Integer = If(_isFolder, dirs.Length, dirs.Length - 1)
                Return If(Level < n, dirs(Level), "")
            End Get
        End Property
    End Class

End Module
