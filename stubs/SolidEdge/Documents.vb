' Stand-in for Solid Edge (not the CAD system): the typed documents of namespaces SolidEdgePart, SolidEdgeDraft and
' SolidEdgeAssembly with the members the parts call. Their links (occurrences, model links, copied parts, ...) and
' drawing views are those kept in the stand-in's file (SolidEdgeStandIn.FileData); the stand-in has no geometry, so
' physical properties are never computed (status 0).
Imports SolidEdgeFramework
Imports SolidEdgeStandIn

Namespace SolidEdgeStandIn
    ''' <summary>A read-only, 1-based collection over a list, as Solid Edge's collections are.</summary>
    Public Class ItemList(Of T)
        Implements IEnumerable
        Protected ReadOnly Items As List(Of T)
        Friend Sub New(items As IEnumerable(Of T))
            Me.Items = items.ToList
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(Index As Object) As T
            Get
                Return Items(CInt(Index) - 1)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator
        End Function
    End Class

    Friend Module LinkLists
        Friend Function Files(d As SolidEdgeDocument, kind As String) As IEnumerable(Of LinkItem)
            Return d.Data.Links.Where(Function(l) l.Kind = kind)
        End Function
        ''' <summary>The file of a name that may end in "!member".</summary>
        Friend Function BaseName(fileName As String) As String
            Dim i = fileName.IndexOf("!"c)
            Return If(i < 0, fileName, fileName.Substring(0, i))
        End Function
        Friend Sub AddLink(d As SolidEdgeDocument, kind As String, fileName As String)
            Dim full = FileData.FullPath(fileName)
            Dim l = d.Data.Links.FirstOrDefault(Function(x) x.Kind = kind AndAlso String.Equals(x.FileName, full, StringComparison.OrdinalIgnoreCase))
            If l Is Nothing Then d.Data.Links.Add(New LinkItem With {.Kind = kind, .FileName = full}) Else l.Count += 1
            d.Dirty = True
        End Sub
    End Module
End Namespace

Namespace SolidEdgePart

    Public Class PartDocumentClass
        Inherits SolidEdgeDocument
        Implements PartDocument
        Friend Sub New(app As Application, data As FileData, fullName As String)
            MyBase.New(app, data, fullName)
        End Sub
        Public ReadOnly Property Models As Models Implements PartDocument.Models
            Get
                Return New ModelsClass(Me)
            End Get
        End Property
        Public ReadOnly Property FamilyMembers As FamilyMembers
            Get
                Return New FamilyMembers(Data.Members.Select(Function(m) New FamilyMember(m)))
            End Get
        End Property
        Public ReadOnly Property Constructions As Constructions
            Get
                Return New Constructions(Me)
            End Get
        End Property
        ''' <summary>0: no physical properties (the stand-in has no geometry and no user-entered values).</summary>
        Public ReadOnly Property PhysicalPropertiesStatus As Integer
        Public Sub GetUserPhysicalProperties(ByRef Volume As Double, ByRef Area As Double, ByRef Mass As Double, ByRef MomentsOfInertia As Array, ByRef ProductsOfInertia As Array,
                                             ByRef PrincipalMomentsOfInertia As Array, ByRef CentersOfInertia As Array, ByRef CoordinateSystem As Array, ByRef X0 As Array)
            Throw New COMException("No user-defined physical properties.", &H80004005)
        End Sub
    End Class

    Public Class SheetMetalDocument
        Inherits PartDocumentClass
        Friend Sub New(app As Application, data As FileData, fullName As String)
            MyBase.New(app, data, fullName)
        End Sub
    End Class

    Public Class WeldmentDocument
        Inherits SolidEdgeDocument
        Friend Sub New(app As Application, data As FileData, fullName As String)
            MyBase.New(app, data, fullName)
        End Sub
        Public ReadOnly Property WeldmentModels As ItemList(Of WeldmentModel)
            Get
                Return New ItemList(Of WeldmentModel)(LinkLists.Files(Me, "WeldmentModel").Select(Function(l) New WeldmentModel(l.FileName)))
            End Get
        End Property
        Public ReadOnly Property PhysicalPropertiesStatus As Integer
        Public Sub GetUserPhysicalProperties(ByRef CenterOfMassX As Double, ByRef CenterOfMassY As Double, ByRef CenterOfMassZ As Double, ByRef MomentsOfInertia As Array, ByRef ProductsOfInertia As Array,
                                             ByRef PrincipalMomentsOfInertia As Array, ByRef CentersOfInertia As Array, ByRef CoordinateSystem As Array, ByRef X0 As Array)
            Throw New COMException("No user-defined physical properties.", &H80004005)
        End Sub
    End Class

    ''' <summary>The single design body of a part: its copied parts are the part's CopiedPart links.</summary>
    Public Class Model
        Private ReadOnly _doc As PartDocumentClass
        Friend Sub New(d As PartDocumentClass)
            _doc = d
        End Sub
        Public ReadOnly Property CopiedParts As ItemList(Of CopiedPart)
            Get
                Return New ItemList(Of CopiedPart)(LinkLists.Files(_doc, "CopiedPart").Select(Function(l) New CopiedPart(l.FileName)))
            End Get
        End Property
        ''' <summary>No geometry in the stand-in: Status stays 0 and nothing is computed.</summary>
        Public Sub GetPhysicalProperties(ByRef Status As Integer, ByRef Density As Double, ByRef Accuracy As Double, ByRef Volume As Double, ByRef Area As Double, ByRef Mass As Double,
                                         ByRef CenterOfGravity As Array, ByRef CenterOfVolume As Array, ByRef GlobalMomentsOfInteria As Array, ByRef PrincipalMomentsOfInteria As Array,
                                         ByRef PrincipalAxes As Array, ByRef RadiiOfGyration As Array, ByRef RelativeAccuracyAchieved As Double)
            Status = 0
        End Sub
    End Class

    Public Class ModelsClass
        Implements Models
        Private ReadOnly _doc As PartDocumentClass
        Friend Sub New(d As PartDocumentClass)
            _doc = d
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                ' Count is fixed at 1 in this stub, and Item accepts only index 1, whereas Solid
                ' Edge reports 0 for a part that has no design body yet.
                Return 1
            End Get
        End Property
        Public Function Item(Index As Object) As Model Implements Models.Item
            If CInt(Index) <> 1 Then Throw New ArgumentOutOfRangeException(NameOf(Index))
            Return New Model(_doc)
        End Function
        ''' <summary>Copies a part into this one: recorded as a CopiedPart link.</summary>
        Public Function AddCopiedPart(FileName As String, <[Optional]> XScale As Object, <[Optional]> YScale As Object, <[Optional]> ZScale As Object, <[Optional]> MirrorOrFlattenPlane As Object,
                                      <[Optional]> Flatten As Object, <[Optional]> FamilyOfPartsMember As Object, <[Optional]> CoordinateSystem As Object) As Model Implements Models.AddCopiedPart
            ' Only the file name is recorded as a CopiedPart link; the scale, mirror or flatten
            ' plane, family member and coordinate system arguments are ignored in this stub,
            ' whereas Solid Edge applies them to the copied body.
            If Not IO.File.Exists(FileName) Then Throw New IO.FileNotFoundException("File not found", FileName)
            LinkLists.AddLink(_doc, "CopiedPart", FileName)
            Return New Model(_doc)
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return {New Model(_doc)}.GetEnumerator
        End Function
    End Class

    Public Class CopiedPart
        Friend Sub New(f As String)
            FileName = f
        End Sub
        Public ReadOnly Property FileName As String
    End Class

    Public Class WeldmentModel
        Friend Sub New(f As String)
            FileName = f
        End Sub
        Public ReadOnly Property FileName As String
        Public Sub GetPhysicalProperties(ByRef Status As Integer, ByRef CenterOfMassX As Double, ByRef CenterOfMassY As Double, ByRef CenterOfMassZ As Double,
                                         ByRef MomentsOfInertia As Array, ByRef ProductsOfInertia As Array, ByRef PrincipalMomentsOfInertia As Array, ByRef CentersOfInertia As Array,
                                         ByRef CoordinateSystem As Array, ByRef X0 As Array, ByRef RelativeAccuracyAchieved As Double)
            Status = 0
        End Sub
    End Class

    Public Class FamilyMember
        Friend Sub New(n As String)
            Name = n
        End Sub
        Public ReadOnly Property Name As String
    End Class

    Public Class FamilyMembers
        Inherits ItemList(Of FamilyMember)
        Friend Sub New(items As IEnumerable(Of FamilyMember))
            MyBase.New(items)
        End Sub
    End Class

    Public Class Constructions
        Private ReadOnly _doc As PartDocumentClass
        Friend Sub New(d As PartDocumentClass)
            _doc = d
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return CopyConstructions.Count
            End Get
        End Property
        Public ReadOnly Property CopyConstructions As CopyConstructions
            Get
                Return New CopyConstructions(LinkLists.Files(_doc, "CopyConstruction").Select(Function(l) New CopyConstruction(l.FileName)))
            End Get
        End Property
    End Class

    Public Class CopyConstructions
        Inherits ItemList(Of CopyConstruction)
        Friend Sub New(items As IEnumerable(Of CopyConstruction))
            MyBase.New(items)
        End Sub
    End Class

    Public Class CopyConstruction
        Friend Sub New(f As String)
            FileName = f
        End Sub
        Public ReadOnly Property FileName As String
    End Class

End Namespace

Namespace SolidEdgeDraft

    Public Enum SheetFitConstants
        igBestFit = 1
    End Enum

    Public Class DraftDocument
        Inherits SolidEdgeDocument
        Friend Sub New(app As Application, data As FileData, fullName As String)
            MyBase.New(app, data, fullName)
        End Sub
        Public ReadOnly Property ModelLinks As ModelLinks
            Get
                Return New ModelLinks(Me)
            End Get
        End Property
        Public ReadOnly Property ActiveSheet As Sheet
            Get
                Return New Sheet(Me)
            End Get
        End Property
    End Class

    Public Class ModelLinks
        Inherits ItemList(Of ModelLink)
        Private ReadOnly _doc As DraftDocument
        Friend Sub New(d As DraftDocument)
            MyBase.New(LinkLists.Files(d, "ModelLink").Select(Function(l) New ModelLink(d, l)))
            _doc = d
        End Sub
        ''' <summary>Links a model file to the drawing.</summary>
        Public Function Add(Filename As String) As ModelLink
            If Not IO.File.Exists(SolidEdgeStandIn.LinkLists.BaseName(Filename)) Then Throw New IO.FileNotFoundException("File not found", Filename)
            LinkLists.AddLink(_doc, "ModelLink", Filename)
            Return New ModelLinks(_doc).Last
        End Function
        Private Function Last() As ModelLink
            Return Items(Items.Count - 1)
        End Function
    End Class

    Public Class ModelLink
        Private ReadOnly _doc As DraftDocument
        Private ReadOnly _link As LinkItem
        Friend Sub New(d As DraftDocument, l As LinkItem)
            _doc = d : _link = l
        End Sub
        Public ReadOnly Property FileName As String
            Get
                Return _link.FileName
            End Get
        End Property
        ''' <summary>The linked model, opened in the same application (hidden documents are not kept apart here).</summary>
        Public ReadOnly Property ModelDocument As Object
            Get
                Return _doc.App.Documents.OpenLinked(LinkLists.BaseName(_link.FileName))
            End Get
        End Property
        Public Sub Delete()
            _doc.Data.Links.Remove(_link)
            _doc.Dirty = True
        End Sub
        ''' <summary>Links another model file in place of this one.</summary>
        Public Sub ChangeSource(NewSourceFileName As String)
            If Not IO.File.Exists(LinkLists.BaseName(NewSourceFileName)) Then Throw New IO.FileNotFoundException("File not found", NewSourceFileName)
            _link.FileName = FileData.FullPath(NewSourceFileName)
            _doc.Dirty = True
        End Sub
    End Class

    Public Class Sheet
        Private ReadOnly _doc As DraftDocument
        Friend Sub New(d As DraftDocument)
            _doc = d
        End Sub
        Public ReadOnly Property DrawingViews As ItemList(Of DrawingView)
            Get
                Return New ItemList(Of DrawingView)(_doc.Data.Views.Select(Function(s) New DrawingView(s)))
            End Get
        End Property
    End Class

    Public Class DrawingView
        Friend Sub New(scale As Double)
            ScaleFactor = scale
        End Sub
        Public ReadOnly Property ScaleFactor As Double
        Public ReadOnly Property IsUpToDate As Boolean = True
        ''' <summary>
        ''' Update does nothing in this stub and IsUpToDate is always True, unlike Solid Edge, where
        ''' Update regenerates a view whose model has changed and IsUpToDate can be False.
        ''' </summary>
        Public Sub Update()
        End Sub
    End Class

    Public Class SheetWindow
        Inherits Window
        Friend Sub New(d As SolidEdgeDocument)
            MyBase.New(d)
        End Sub
        Public Sub FitEx(FitOption As SheetFitConstants)
            ' FitOption is ignored in this stub, and the view is fitted the same way whatever
            ' option is passed.
            View.Fit()
        End Sub
    End Class

End Namespace

Namespace SolidEdgeAssembly

    Public Class AssemblyDocument
        Inherits SolidEdgeDocument
        Friend Sub New(app As Application, data As FileData, fullName As String)
            MyBase.New(app, data, fullName)
        End Sub
        Public ReadOnly Property Occurrences As Occurrences
            Get
                Return New Occurrences(Me)
            End Get
        End Property
        Public ReadOnly Property WeldmentAssembly As Boolean
            Get
                Return Type = DocumentTypeConstants.igWeldmentAssemblyDocument
            End Get
        End Property
        Public ReadOnly Property IsFileFamilyByDocument As Boolean
            Get
                Return Data.Members.Count > 0
            End Get
        End Property
        Public ReadOnly Property AssemblyFamilyMembers As ItemList(Of AssemblyFamilyMember)
            Get
                Return New ItemList(Of AssemblyFamilyMember)(Data.Members.Select(Function(m) New AssemblyFamilyMember(m)))
            End Get
        End Property
        Public ReadOnly Property PhysicalProperties As PhysicalProperties = New PhysicalProperties
    End Class

    ''' <summary>Nothing computed in the stand-in: never up to date.</summary>
    Public Class PhysicalProperties
        Public ReadOnly Property IsUpToDate As Boolean
        Public Sub GetAssemblyPhysicalProperties(ByRef Mass As Double, ByRef Volume As Double, ByRef Area As Double, ByRef MomentsOfInertia As Array, ByRef ProductsOfInertia As Array,
                                                 ByRef PrincipalMomentsOfInertia As Array, ByRef CentersOfInertia As Array, ByRef CoordinateSystem As Array, ByRef RadiiOfGyration As Array,
                                                 ByRef PrincipalRadiiOfGyration As Array, ByRef CoincidentMasses As Array, ByRef IsUpToDate As Boolean, ByRef IsUserDefined As Boolean)
            Throw New COMException("Physical properties are not up to date.", &H80004005)
        End Sub
    End Class

    Public Class Occurrences
        Inherits ItemList(Of Occurrence)
        Private ReadOnly _doc As AssemblyDocument
        Friend Sub New(d As AssemblyDocument)
            MyBase.New(LinkLists.Files(d, "Occurrence").SelectMany(Function(l) Enumerable.Repeat(New Occurrence(l.FileName, d, l), l.Count)))
            _doc = d
        End Sub
        ''' <summary>Places a part or subassembly file into the assembly.</summary>
        Public Function AddByFilename(OccurrenceFileName As String, Optional Reserved As Object = Nothing) As Occurrence
            If Not IO.File.Exists(LinkLists.BaseName(OccurrenceFileName)) Then Throw New IO.FileNotFoundException("File not found", OccurrenceFileName)
            LinkLists.AddLink(_doc, "Occurrence", OccurrenceFileName)
            Return New Occurrence(FileData.FullPath(OccurrenceFileName))
        End Function
    End Class

    Public Class Occurrence
        Private ReadOnly _doc As AssemblyDocument
        Private ReadOnly _link As LinkItem
        Friend Sub New(f As String, Optional d As AssemblyDocument = Nothing, Optional l As LinkItem = Nothing)
            OccurrenceFileName = f : _doc = d : _link = l
        End Sub
        Public ReadOnly Property OccurrenceFileName As String
        ''' <summary>Places another file in place of this occurrence; with ReplaceAll in place of every occurrence of its file.</summary>
        Public Sub Replace(NewOccurrenceFileName As String, ReplaceAll As Boolean)
            If Not IO.File.Exists(LinkLists.BaseName(NewOccurrenceFileName)) Then Throw New IO.FileNotFoundException("File not found", NewOccurrenceFileName)
            If ReplaceAll OrElse _link.Count = 1 Then
                _link.FileName = FileData.FullPath(NewOccurrenceFileName)
                _doc.Dirty = True
            Else
                _link.Count -= 1
                LinkLists.AddLink(_doc, "Occurrence", NewOccurrenceFileName)
            End If
        End Sub
    End Class

    Public Class AssemblyFamilyMember
        Friend Sub New(n As String)
            MemberName = n
        End Sub
        Public ReadOnly Property MemberName As String
    End Class

End Namespace
