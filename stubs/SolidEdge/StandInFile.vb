' Stand-in for Solid Edge: the stand-in's own document file layout (not the real Solid Edge format).
' A .par/.psm/.pwd/.asm/.dft file of the stand-in is a small XML file holding the document type, versions, status,
' the property sets, the links to other files, family members, variables and drawing views. Every stand-in component
' (the documents of SolidEdgeFramework, SolidEdgeFileProperties, RevisionManager) reads and writes this one layout,
' so what one program writes another reads back.
Imports System.Globalization
Imports System.IO
Imports System.Xml.Linq

Namespace SolidEdgeStandIn

    Friend Class PropItem
        Public ID As Integer
        Public Name As String = ""
        Public Value As Object
    End Class

    Friend Class PropSet
        Public Name As String
        Public Items As New List(Of PropItem)
        Public Sub New(name As String)
            Me.Name = name
        End Sub
    End Class

    ''' <summary>A link from this document to another file: Kind is Occurrence, ModelLink, CopiedPart, CopyConstruction,
    ''' InterpartLink or WeldmentModel; Count is how often the file is used.</summary>
    Friend Class LinkItem
        Public Kind As String
        Public FileName As String
        Public Count As Integer = 1
    End Class

    Friend Class VarItem
        Public Name As String
        Public Formula As String = ""
        Public Value As Double
        Public ExternalFile As String = ""
        Public ExternalName As String = ""
    End Class

    Friend Class FileData
        ''' <summary>The property sets every document has, as in Solid Edge.</summary>
        Public Shared ReadOnly StandardSets As String() = {"SummaryInformation", "DocumentSummaryInformation", "ExtendedSummaryInformation", "ProjectInformation", "MechanicalModeling", "Custom"}

        Public Type As Integer
        Public CreatedVersion As String = ""
        Public SavedVersion As String = ""
        ''' <summary>The document status, kept as property "Status" (ID 8) of ExtendedSummaryInformation as in Solid Edge.</summary>
        Public Property Status As Integer
            Get
                Dim p = GetSet("ExtendedSummaryInformation").Items.FirstOrDefault(Function(x) x.ID = 8)
                Return If(p Is Nothing OrElse p.Value Is Nothing, 0, CInt(p.Value))
            End Get
            Set(value As Integer)
                Dim s = GetSet("ExtendedSummaryInformation")
                PropStore.SetValue(s, PropStore.ById(s, 8), value)
            End Set
        End Property
        Public Sets As New List(Of PropSet)
        Public Links As New List(Of LinkItem)
        Public Members As New List(Of String)
        Public Variables As New List(Of VarItem)
        Public Views As New List(Of Double)

        Public Sub New(type As Integer)
            Me.Type = type
            For Each n In StandardSets
                Sets.Add(New PropSet(n))
            Next
        End Sub

        Public Function GetSet(name As String) As PropSet
            Return Sets.FirstOrDefault(Function(s) String.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>Document type by file extension, as Solid Edge assigns it.</summary>
        Public Shared Function TypeOfExtension(fileName As String) As Integer
            Select Case Path.GetExtension(fileName).ToLowerInvariant
                Case ".par" : Return 1
                Case ".dft" : Return 2
                Case ".asm" : Return 3
                Case ".psm" : Return 4
                Case ".pwd" : Return 6
                Case Else : Return 5
            End Select
        End Function

        ''' <summary>The full path of a file name as this system writes it (the parts build names with "\").</summary>
        Public Shared Function FullPath(fileName As String) As String
            If Path.DirectorySeparatorChar = "/"c Then fileName = fileName.Replace("\"c, "/"c)
            Return Path.GetFullPath(fileName)
        End Function

        Public Shared Function Load(fileName As String) As FileData
            fileName = FullPath(fileName)
            If Not File.Exists(fileName) Then Throw New FileNotFoundException("File not found", fileName)
            Dim d As New FileData(TypeOfExtension(fileName))
            Dim root As XElement
            Try
                root = XDocument.Load(fileName).Root
            Catch ex As Exception
                Return d ' not a stand-in document: a file without properties or links
            End Try
            If root Is Nothing OrElse root.Name.LocalName <> "SolidEdgeStandIn" Then Return d
            d.Type = CInt(If(root.@Type, CStr(d.Type)))
            d.CreatedVersion = If(root.@CreatedVersion, "")
            d.SavedVersion = If(root.@SavedVersion, "")
            For Each s In root.<Set>
                Dim ps = d.GetSet(s.@Name)
                If ps Is Nothing Then ps = New PropSet(s.@Name) : d.Sets.Add(ps)
                For Each p In s.<Property>
                    ps.Items.Add(New PropItem With {.ID = CInt(p.@ID), .Name = If(p.@Name, ""), .Value = ParseValue(p.@Type, p.Value)})
                Next
            Next
            For Each l In root.<Link>
                d.Links.Add(New LinkItem With {.Kind = l.@Kind, .FileName = l.@File, .Count = CInt(If(l.@Count, "1"))})
            Next
            For Each m In root.<Member>
                d.Members.Add(m.@Name)
            Next
            For Each v In root.<Variable>
                d.Variables.Add(New VarItem With {.Name = v.@Name, .Formula = If(v.@Formula, ""), .Value = Double.Parse(If(v.@Value, "0"), CultureInfo.InvariantCulture),
                                .ExternalFile = If(v.@ExternalFile, ""), .ExternalName = If(v.@ExternalName, "")})
            Next
            For Each v In root.<View>
                d.Views.Add(Double.Parse(v.@Scale, CultureInfo.InvariantCulture))
            Next
            Return d
        End Function

        Public Sub Save(fileName As String)
            fileName = FullPath(fileName)
            Dim root = <SolidEdgeStandIn Type=<%= Type %> CreatedVersion=<%= CreatedVersion %> SavedVersion=<%= SavedVersion %>/>
            For Each s In Sets
                Dim se = <Set Name=<%= s.Name %>/>
                For Each p In s.Items
                    If p.Value Is Nothing Then Continue For
                    se.Add(<Property ID=<%= p.ID %> Name=<%= p.Name %> Type=<%= p.Value.GetType.Name %>><%= FormatValue(p.Value) %></Property>)
                Next
                root.Add(se)
            Next
            For Each l In Links
                root.Add(<Link Kind=<%= l.Kind %> File=<%= l.FileName %> Count=<%= l.Count %>/>)
            Next
            For Each m In Members
                root.Add(<Member Name=<%= m %>/>)
            Next
            For Each v In Variables
                root.Add(<Variable Name=<%= v.Name %> Formula=<%= v.Formula %> Value=<%= v.Value.ToString("R", CultureInfo.InvariantCulture) %>
                             ExternalFile=<%= v.ExternalFile %> ExternalName=<%= v.ExternalName %>/>)
            Next
            For Each v In Views
                root.Add(<View Scale=<%= v.ToString("R", CultureInfo.InvariantCulture) %>/>)
            Next
            Dim dir = Path.GetDirectoryName(fileName)
            If Not Directory.Exists(dir) Then Directory.CreateDirectory(dir)
            root.Save(fileName)
        End Sub

        Private Shared Function FormatValue(v As Object) As String
            If TypeOf v Is Date Then Return CDate(v).ToString("o", CultureInfo.InvariantCulture)
            If TypeOf v Is Double Then Return CDbl(v).ToString("R", CultureInfo.InvariantCulture)
            Return Convert.ToString(v, CultureInfo.InvariantCulture)
        End Function

        Private Shared Function ParseValue(type As String, text As String) As Object
            Select Case type
                Case "Int32" : Return Integer.Parse(text, CultureInfo.InvariantCulture)
                Case "Double" : Return Double.Parse(text, CultureInfo.InvariantCulture)
                Case "Boolean" : Return Boolean.Parse(text)
                Case "DateTime" : Return Date.Parse(text, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind)
                Case Else : Return text
            End Select
        End Function

        ''' <summary>The VARENUM code Solid Edge reports as Property.Type for a value.</summary>
        Public Shared Function VarType(v As Object) As Integer
            If TypeOf v Is Integer OrElse TypeOf v Is Short Then Return 3
            If TypeOf v Is Double OrElse TypeOf v Is Single Then Return 5
            If TypeOf v Is Boolean Then Return 11
            If TypeOf v Is Date Then Return 64
            Return 31
        End Function

        ''' <summary>Stores Int16/Single/Decimal values as the types the file layout keeps.</summary>
        Public Shared Function Normalize(v As Object) As Object
            If TypeOf v Is Short OrElse TypeOf v Is Long OrElse TypeOf v Is Byte OrElse TypeOf v Is [Enum] Then Return Convert.ToInt32(v)
            If TypeOf v Is Single OrElse TypeOf v Is Decimal Then Return CDbl(v)
            If v Is Nothing OrElse TypeOf v Is Integer OrElse TypeOf v Is Double OrElse TypeOf v Is Boolean OrElse TypeOf v Is Date OrElse TypeOf v Is String Then Return v
            If TypeOf v Is DBNull Then Return Nothing
            Return v.ToString
        End Function
    End Class

End Namespace
