''' <summary>
''' The image lists of the views. The pictures are blank placeholders of the right size, as many
''' as the parts index: status icons 0..7 (7 = unknown status), file-type icons keyed by
''' extension (".par" and "par"), the three document groups (parts, assemblies, drafts), filter
''' tree kinds, context-menu and menu icons, folder icons and the CheckState icons.
''' </summary>
Public Class Images
    Public ReadOnly imgsSEStatus As ImageList = Blank(8)
    Public ReadOnly imgsFileTypes As ImageList = Blank(0)
    Public ReadOnly imgsMainView As ImageList = Blank(3)
    Public ReadOnly imgDLMviewer As ImageList = Blank(3)
    Public ReadOnly imgsFilter As ImageList = Blank(4)
    Public ReadOnly imgsFilterEditKontextMenu As ImageList = Blank(4)
    ''' <summary>Menu and ribbon icons; small and big lists hold matching images at matching positions.</summary>
    Public ReadOnly imgsMainMenuSmall As ImageList = Blank(64)
    Public ReadOnly imgsMainMenuBig As ImageList = Blank(64, 32)
    Public ReadOnly imgsTreeViewFolders As ImageList = Blank(2)
    ''' <summary>Indexed by CheckState: Unchecked, Checked, Indeterminate.</summary>
    Public ReadOnly StateIcons As ImageList = Blank(3)
    ''' <summary>Icons of a field's values, for "icon" columns; nullnull is the file-type list of the tree views.</summary>
    Public ReadOnly ImageLists As New Dictionary(Of DLM.FieldIDs, ImageList)

    Public Sub New()
        For Each ext As String In {"par", "psm", "pwd", "asm", "dft"}
            imgsFileTypes.Images.Add("." & ext, New Bitmap(16, 16))
            imgsFileTypes.Images.Add(ext, New Bitmap(16, 16))
        Next
        For i As Integer = 0 To imgsSEStatus.Images.Count - 1
            imgsSEStatus.Images.SetKeyName(i, i.ToString)
        Next
        ImageLists(DLM.FieldIDs.nullnull) = imgsFileTypes
        ImageLists(DLM.FieldIDs.Erweiterung) = imgsFileTypes
        ImageLists(DLM.FieldIDs.Status) = imgsSEStatus
    End Sub

    Private Shared Function Blank(ByVal Count As Integer, Optional ByVal Size As Integer = 16) As ImageList
        Dim l As New ImageList With {.ImageSize = New Size(Size, Size), .ColorDepth = ColorDepth.Depth32Bit}
        For i As Integer = 1 To Count
            l.Images.Add(New Bitmap(Size, Size))
        Next
        Return l
    End Function
End Class
