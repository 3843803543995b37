' Declares the COM IDispatch interface for a part document's collection of models, so .NET code
' can enumerate it, index it and add a model copied from another part file. Calls are dispatched
' by DispId, so each member's DispId must match the server's.
Imports FastFinder
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices

Namespace Global.SolidEdgePart
    ''' <summary>
    ''' DefaultMember("Item") lets VB index the collection directly, as models(1), which dispatches
    ''' to DispId 0.
    ''' </summary>
    <ComImport(), Guid("49852F8C-A403-11CE-818E-0800363A1E02"), DefaultMember("Item"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)> _
    Public Interface Models
        Inherits IEnumerable
        <MethodImpl(MethodImplOptions.PreserveSig), DispId(0)> _
        Function Item(<[In](), MarshalAs(UnmanagedType.Struct)> ByVal Index As Object) As <MarshalAs(UnmanagedType.Interface)> Model
        ''' <summary>
        ''' Only FileName is required; the scale, plane, flatten, family member and coordinate
        ''' system arguments are optional Variants.
        ''' </summary>
        <MethodImpl(MethodImplOptions.PreserveSig), DispId(250)> _
        Function AddCopiedPart(<[In](), MarshalAs(UnmanagedType.BStr)> ByVal FileName As String, <[In](), [Optional](), MarshalAs(UnmanagedType.Struct)> ByVal XScale As Object, <[In](), [Optional](), MarshalAs(UnmanagedType.Struct)> ByVal YScale As Object, <[In](), [Optional](), MarshalAs(UnmanagedType.Struct)> ByVal ZScale As Object, <[In](), [Optional](), MarshalAs(UnmanagedType.Struct)> ByVal MirrorOrFlattenPlane As Object, <[In](), [Optional](), MarshalAs(UnmanagedType.Struct)> ByVal Flatten As Object, <[In](), [Optional](), MarshalAs(UnmanagedType.Struct)> ByVal FamilyOfPartsMember As Object, <[In](), [Optional](), MarshalAs(UnmanagedType.Struct)> ByVal CoordinateSystem As Object) As <MarshalAs(UnmanagedType.Interface)> Model
    End Interface
End Namespace
