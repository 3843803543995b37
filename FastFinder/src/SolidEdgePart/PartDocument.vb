Imports FastFinder
Imports System.Runtime.InteropServices

Namespace Global.SolidEdgePart
    ''' <summary>
    '''This is cut and paste from the help file. 
    '''The Interop Assembly did not support adding a part to a part
    '''I needed to add this setp to allow adding files to part documents.
    '''</summary>
    <ComImport(), Guid("23C52E80-4698-11CE-B307-0800363A1E02"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)> _
    Public Interface PartDocument
        '''<summary>
        '''The Models property retrieves an object reference to the Models collection object for a part model file.
        '''</summary>
        <DispId(24681)> ReadOnly Property Models() As <MarshalAs(UnmanagedType.Interface)> Models
    End Interface
End Namespace
