' Stand-in for Solid Edge (not the CAD system): namespaces SolidEdgeConstants, SolidEdgeFileProperties and
' RevisionManager with the members the parts call. They read and write the stand-in's own document files
' (SolidEdgeStandIn.FileData) without an application: the property sets of a file, and the links between files.
' The first commit's fragments (IJPropertySets, IDocAuto, IRMgrApp, DocFOPStatus) are joined into this assembly and
' implemented here.
Imports System.IO
Imports SolidEdgeStandIn

Namespace SolidEdgeConstants
    Public Enum DocumentTypeConstants
        igPartDocument = 1
        igDraftDocument = 2
        igAssemblyDocument = 3
        igSheetMetalDocument = 4
        igUnknownDocument = 5
        igWeldmentDocument = 6
        igWeldmentAssemblyDocument = 7
        igSyncPartDocument = 8
        igSyncSheetMetalDocument = 9
        igSyncAssemblyDocument = 10
    End Enum

    Public Enum DocumentStatus
        igStatusAvailable = 0
        igStatusInWork = 1
        igStatusInReview = 2
        igStatusReleased = 3
        igStatusBaselined = 4
        igStatusObsolete = 5
    End Enum
End Namespace

Namespace SolidEdgeFileProperties

    ''' <summary>The property sets of one file, opened with Open and written back with Save.</summary>
    <ProgId("SolidEdge.FileProperties")>
    Public Class PropertySets
        Implements IJPropertySets
        Private _data As FileData
        Private _file As String
        Private _readOnly As Boolean

        Public Sub Open(FileName As String, <[Optional]> OpenReadOnly As Object) Implements IJPropertySets.Open
            _data = FileData.Load(FileName)
            _file = FileName
            _readOnly = OpenReadOnly IsNot Nothing AndAlso Not TypeOf OpenReadOnly Is Reflection.Missing AndAlso CBool(OpenReadOnly)
        End Sub

        Private ReadOnly Property Data As FileData
            Get
                If _data Is Nothing Then Throw New COMException("No file is open.", &H80004005)
                Return _data
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Data.Sets.Count
            End Get
        End Property

        ''' <summary>A set by name or by 0-based index.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Object Implements IJPropertySets.Item
            Get
                Dim s As PropSet
                If TypeOf Index Is String Then s = Data.GetSet(CStr(Index)) Else s = Data.Sets(CInt(Index))
                If s Is Nothing Then Throw New COMException("No property set " & CStr(Index), &H80070057)
                Return New Properties(s)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IJPropertySets.GetEnumerator, IEnumerable.GetEnumerator
            Return Data.Sets.Select(Function(s) New Properties(s)).ToList.GetEnumerator
        End Function

        Public Sub Save() Implements IJPropertySets.Save
            If _readOnly Then Throw New COMException("The file was opened read-only.", &H80030005)
            Data.Save(_file)
        End Sub

        Public Sub Close() Implements IJPropertySets.Close
            _data = Nothing
            _file = Nothing
        End Sub

        ''' <summary>True when the assembly file holds family members.</summary>
        Public Sub IsFileFamilyOfAssembly(FileName As String, ByRef bFamilyOfAssembly As Boolean) Implements IJPropertySets.IsFileFamilyOfAssembly
            bFamilyOfAssembly = FileData.Load(FileName).Members.Count > 0
        End Sub

        Public Sub GetFamilyOfAssemblyMemberNames(FileName As String, ByRef MemberCount As Integer, ByRef MemberNames As Array) Implements IJPropertySets.GetFamilyOfAssemblyMemberNames
            Dim m = FileData.Load(FileName).Members
            MemberCount = m.Count
            MemberNames = m.ToArray
        End Sub
    End Class

    Public Class Properties
        Implements IEnumerable
        Private ReadOnly _set As PropSet
        Friend Sub New(s As PropSet)
            _set = s
        End Sub
        Public ReadOnly Property Name As String
            Get
                Return _set.Name
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return _set.Items.Count
            End Get
        End Property
        ''' <summary>A property by name or by 0-based index; throws when there is none.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                Return New [Property](_set, PropStore.ItemOf(_set, Index, 0))
            End Get
        End Property
        Public Function PropertyByID(ID As Integer) As Object
            Return New [Property](_set, PropStore.ById(_set, ID))
        End Function
        Public Function Add(Name As Object, Value As Object) As Object
            Return New [Property](_set, PropStore.Add(_set, CStr(Name), Value))
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _set.Items.Select(Function(p) New [Property](_set, p)).ToList.GetEnumerator
        End Function
    End Class

    Public Class [Property]
        Private ReadOnly _set As PropSet
        Private ReadOnly _item As PropItem
        Friend Sub New(s As PropSet, p As PropItem)
            _set = s : _item = p
        End Sub
        Public ReadOnly Property Name As String
            Get
                Return _item.Name
            End Get
        End Property
        Public ReadOnly Property ID As Integer
            Get
                Return _item.ID
            End Get
        End Property
        Public Property Value As Object
            Get
                Return _item.Value
            End Get
            Set(v As Object)
                PropStore.SetValue(_set, _item, v)
            End Set
        End Property
        Public ReadOnly Property Type As Integer
            Get
                Return FileData.VarType(_item.Value)
            End Get
        End Property
        Public Sub Delete()
            _set.Items.Remove(_item)
        End Sub
    End Class

End Namespace

Namespace RevisionManager

    <ComImport, Guid("6F2E8C14-3A52-4C0B-9A57-2B8E6F1D4C31"), CoClass(GetType(ApplicationClass))>
    Public Interface Application
        Inherits IRMgrApp
    End Interface

    ''' <summary>Opens files without a CAD application, to read and change their links.</summary>
    <ProgId("RevisionManager.Application")>
    Public Class ApplicationClass
        Implements Application

        Public Function Open(FileName As String, <[Optional]> RevisionRuleOption As Object, <[Optional]> StopFileOpenIfRevisionRuleNotApplicable As Object) As Object Implements IRMgrApp.Open
            ' The revision-rule arguments are ignored in this stub, and the file is not read at
            ' Open but when Data is first used, so a missing file fails at that later call rather
            ' than here as in Revision Manager.
            Return New DocumentClass(Me, FileData.FullPath(FileName), 1)
        End Function

        ''' <summary>
        ''' Quit has an empty body in this stub, unlike Revision Manager, where it ends the
        ''' application.
        ''' </summary>
        Public Sub Quit() Implements IRMgrApp.Quit
        End Sub

        Public Function GetCreatedSEFileVersion(bstrFileName As String, ByRef pCreatedSEFileVersion As Integer) As Integer Implements IRMgrApp.GetCreatedSEFileVersion
            Return MajorVersion(FileData.Load(bstrFileName).CreatedVersion, pCreatedSEFileVersion)
        End Function

        Public Function GetSavedSEFileVersion(bstrFileName As String, ByRef pSavedSEFileVersion As Integer) As Integer Implements IRMgrApp.GetSavedSEFileVersion
            Return MajorVersion(FileData.Load(bstrFileName).SavedVersion, pSavedSEFileVersion)
        End Function

        Private Shared Function MajorVersion(v As String, ByRef major As Integer) As Integer
            If Not Integer.TryParse(v.Split("."c)(0), major) Then Return &H80004005
            Return 0
        End Function
    End Class

    <ComImport, Guid("8B0A3D57-61C4-4E2A-B7F9-3C5D2E7A9B14")>
    Public Interface Document
        Inherits IDocAuto
        ReadOnly Property Status As Integer
        ReadOnly Property Revision As String
        ReadOnly Property DocNum As String
        ReadOnly Property Path As String
        Function Replace(NewName As String) As Integer
        Sub SaveAllLinks()
        Sub Close()
        Function Copy(NewName As String) As Integer
    End Interface

    ''' <summary>A file as Revision Manager sees it; as an entry of LinkedDocuments it is one link of its parent,
    ''' which Replace retargets and the parent's SaveAllLinks writes.</summary>
    Public Class DocumentClass
        Implements Document
        Private ReadOnly _app As ApplicationClass
        Private _fullName As String
        Private ReadOnly _occurrences As Integer
        Private _data As FileData
        Friend ParentData As FileData
        Friend Links As List(Of LinkItem)

        Friend Sub New(app As ApplicationClass, fullName As String, occurrences As Integer)
            _app = app
            _fullName = fullName
            _occurrences = occurrences
        End Sub

        Private ReadOnly Property Data As FileData
            Get
                If _data Is Nothing Then _data = FileData.Load(SolidEdgeStandIn.LinkLists.BaseName(_fullName))
                Return _data
            End Get
        End Property

        Public Property FullName As String Implements IDocAuto.FullName, IDocAuto._FullName
            Get
                Return _fullName
            End Get
            Set(value As String)
                _fullName = value
            End Set
        End Property

        Public ReadOnly Property Path As String Implements Document.Path
            Get
                Return IO.Path.GetDirectoryName(_fullName)
            End Get
        End Property

        Public Property Occurrences As Integer Implements IDocAuto.Occurrences
            Get
                Return _occurrences
            End Get
            Set(value As Integer)
            End Set
        End Property

        ''' <summary>The files this one links to, one entry per file with its number of uses.</summary>
        Public ReadOnly Property LinkedDocuments(<[Optional]> LinkTypeOption As Object) As Object Implements IDocAuto.LinkedDocuments
            Get
                Dim byFile As New List(Of DocumentClass)
                For Each g In Data.Links.GroupBy(Function(l) l.FileName, StringComparer.OrdinalIgnoreCase)
                    byFile.Add(New DocumentClass(_app, g.Key, g.Sum(Function(l) l.Count)) With {.ParentData = Data, .Links = g.ToList})
                Next
                Return New LinkedDocuments(byFile)
            End Get
        End Property

        Public Function IsDocumentFOP(ByRef FOPStatus As Integer) As Integer Implements IDocAuto.IsDocumentFOP
            FOPStatus = If(Data.Members.Count > 0, DocFOPStatus.FOPMasterDocument, DocFOPStatus.NotInvolvedInFOP)
            Return 0
        End Function

        Public Function GetMembersForFOA(ByRef Members As Object) As Integer Implements IDocAuto.GetMembersForFOA
            Members = Data.Members.ToArray
            Return 0
        End Function

        Public ReadOnly Property Status As Integer Implements Document.Status
            Get
                Return Data.Status
            End Get
        End Property

        Public ReadOnly Property Revision As String Implements Document.Revision
            Get
                Return ProjectValue(3)
            End Get
        End Property

        Public ReadOnly Property DocNum As String Implements Document.DocNum
            Get
                Return ProjectValue(2)
            End Get
        End Property

        Private Function ProjectValue(id As Integer) As String
            Dim v = PropStore.ById(Data.GetSet("ProjectInformation"), id).Value
            Return If(v Is Nothing, "", v.ToString)
        End Function

        ''' <summary>Points this link of the parent at another file (0 on success); SaveAllLinks of the parent writes it.</summary>
        Public Function Replace(NewName As String) As Integer Implements Document.Replace
            If Links Is Nothing Then Throw New COMException("Only a linked document can be replaced.", &H80004005)
            For Each l In Links
                l.FileName = FileData.FullPath(NewName)
            Next
            _fullName = FileData.FullPath(NewName)
            Return 0
        End Function

        Public Sub SaveAllLinks() Implements Document.SaveAllLinks
            Data.Save(SolidEdgeStandIn.LinkLists.BaseName(_fullName))
        End Sub

        Public Sub Close() Implements Document.Close
            _data = Nothing
        End Sub

        ''' <summary>Copies the file; 0 on success.</summary>
        Public Function Copy(NewName As String) As Integer Implements Document.Copy
            File.Copy(FileData.FullPath(SolidEdgeStandIn.LinkLists.BaseName(_fullName)), FileData.FullPath(NewName), True)
            Return 0
        End Function
    End Class

    Public Class LinkedDocuments
        Inherits ItemList(Of Object)
        Friend Sub New(items As IEnumerable(Of DocumentClass))
            MyBase.New(items.Cast(Of Object))
        End Sub
    End Class

End Namespace
