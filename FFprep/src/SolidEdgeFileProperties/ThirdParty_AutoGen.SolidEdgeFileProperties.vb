' Declares the COM interface that SEProperties casts its property-set object to in order to open a
' file; it also exposes indexed lookup, enumeration of the sets, saving, closing and
' assembly-family queries.
Imports FFprep
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes

#Region "Older Version"


Namespace Global.SolidEdgeFileProperties
    <ComImport(), Guid("AED8FE5F-3129-11D1-BC83-0800360E1E02")> _
    Public Interface IJPropertySets
        Inherits IEnumerable
        <DispId(1)> _
        Sub Open(<[In](), MarshalAs(UnmanagedType.BStr)> ByVal FileName As String, <[In](), [Optional](), MarshalAs(UnmanagedType.Struct)> ByVal OpenReadOnly As Object)
        <DispId(0)> _
        Default ReadOnly Property Item(<[In](), MarshalAs(UnmanagedType.Struct)> ByVal Index As Object) As <MarshalAs(UnmanagedType.IDispatch)> Object
        ''' <summary>
        ''' DispId -4 is the standard COM enumerator ID; the custom marshaler wraps the result as an
        ''' IEnumerator so the sets can be walked with For Each.
        ''' </summary>
        <DispId(-4)> _
        Shadows Function GetEnumerator() As <MarshalAs(UnmanagedType.CustomMarshaler, MarshalType:="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")> IEnumerator
        <DispId(5)> _
        Sub Save()
        <DispId(8)> _
        Sub IsFileFamilyOfAssembly(<[In](), MarshalAs(UnmanagedType.BStr)> ByVal FileName As String, <Out()> ByRef bFamilyOfAssembly As Boolean)
        ''' <summary>
        ''' MemberNames receives the names that SEProperties appends to the base file name after
        ''' '!'.
        ''' </summary>
        <DispId(9)> _
        Sub GetFamilyOfAssemblyMemberNames(<[In](), MarshalAs(UnmanagedType.BStr)> ByVal FileName As String, <Out()> ByRef MemberCount As Integer, <Out()> ByRef MemberNames As Array)
        <DispId(10)> _
        Sub Close()
    End Interface
End Namespace
#End Region
