' Stand-in for the Scripting runtime's FileSystemObject (scrrun.dll): only the drive list that the
' programs read, taken from the machine through System.IO.DriveInfo.
Namespace Scripting

    Public Enum DriveTypeConst
        UnknownType = 0
        Removable = 1
        Fixed = 2
        Remote = 3
        CDRom = 4
        RamDisk = 5
    End Enum

    Public Class FileSystemObject
        ''' <summary>
        ''' The machine's drives, read anew on every call.
        ''' </summary>
        Public ReadOnly Property Drives As List(Of Drive)
            Get
                Return IO.DriveInfo.GetDrives().Select(Function(d) New Drive(d)).ToList()
            End Get
        End Property
    End Class

    Public Class Drive
        Private ReadOnly _info As IO.DriveInfo

        Friend Sub New(info As IO.DriveInfo)
            _info = info
        End Sub

        ''' <summary>
        ''' The drive without its trailing separator, "C:" for "C:\"; a root "/" stays "/".
        ''' </summary>
        Public ReadOnly Property Path As String
            Get
                Dim p As String = _info.Name.TrimEnd("\"c, "/"c)
                Return If(p = "", _info.Name, p)
            End Get
        End Property

        Public ReadOnly Property DriveType As DriveTypeConst
            Get
                Select Case _info.DriveType
                    Case IO.DriveType.Removable : Return DriveTypeConst.Removable
                    Case IO.DriveType.Fixed : Return DriveTypeConst.Fixed
                    Case IO.DriveType.Network : Return DriveTypeConst.Remote
                    Case IO.DriveType.CDRom : Return DriveTypeConst.CDRom
                    Case IO.DriveType.Ram : Return DriveTypeConst.RamDisk
                    Case Else : Return DriveTypeConst.UnknownType
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Bytes free for the current user; 0 for a drive that is not ready.
        ''' </summary>
        Public ReadOnly Property FreeSpace As Long
            Get
                Return If(_info.IsReady, _info.AvailableFreeSpace, 0L)
            End Get
        End Property

        ''' <summary>
        ''' The share a network drive is mounted from, as "\\server\share"; Nothing for every other
        ''' drive. The mount source is read from /proc/mounts.
        ''' </summary>
        Public ReadOnly Property ShareName As String
            Get
                If _info.DriveType <> IO.DriveType.Network OrElse Not IO.File.Exists("/proc/mounts") Then Return Nothing
                For Each line As String In IO.File.ReadAllLines("/proc/mounts")
                    Dim f() As String = line.Split(" "c)
                    If f.Length > 1 AndAlso f(1) = _info.Name.TrimEnd("/"c) AndAlso f(0).StartsWith("//") Then Return f(0).Replace("/"c, "\"c)
                Next
                Return Nothing
            End Get
        End Property
    End Class

End Namespace
