Imports FFprep
Namespace Global.RevisionManager
    ''' <summary>
    ''' Dispatch interface: every call is routed by its DispId, so DispIds and the GUID must match
    ''' the COM type exactly. Members marked PreserveSig return the HRESULT as an Integer instead of
    ''' throwing, so the caller has to check for a negative result.
    ''' </summary>
    <System.Runtime.InteropServices.ComImport(), _
    System.Runtime.InteropServices.Guid("5CAC1972-0CD0-11D1-BC6F-0800360E1E02"), _
    System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)> _
    Public Interface IDocAuto

        '''<summary>
        ''' Returns the full path of the document, including its
        ''' filename.
        '''</summary>
        <System.Runtime.InteropServices.DispId(5)> _
        Property FullName() As String
        ''' <summary>
        ''' DispId 0 is the default member, the one a late-bound access to the object itself
        ''' resolves to.
        ''' </summary>
        <System.Runtime.InteropServices.DispId(0)> _
        Property _FullName() As String

        '''<summary>
        ''' Return the occurrences count of the current document. For
        ''' non-assembly documents this property will always return 1).
        '''</summary>
        <System.Runtime.InteropServices.DispId(51)> _
        Property Occurrences() As Integer

        '''<summary>
        ''' Return a collection of linked documents input the
        ''' current Solid Edge document.
        '''</summary>
        '''<param name="LinkTypeOption">Specify optional parameter to limit the
        '''search for linked docs to a specific link type [65-seAnyLink, 0-seUnknownLink,
        '''1-seAssemblyOccurrenceLink, 2-seDrawingSheetLink, 3-seFOALink,
        '''4-seFOPLink, 5-seDraftingElementLink, 6-seAssemblyInplaceLink,
        '''7-seSheetMetalPartOccurrence].</param>
        '''<remarks>This property is readonly.</remarks>
        <System.Runtime.InteropServices.DispId(9)> _
        Default ReadOnly Property LinkedDocuments( _
        <System.Runtime.InteropServices.[In](), System.Runtime.InteropServices.Optional(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> ByVal LinkTypeOption As Object) As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)> Object

        '''<summary>
        ''' Returns if the document is a FOP Assembly.
        '''</summary>
        '''<param name="FOPStatus">FOP Status of the document:
        ''' [0-seFopStatusUnknown, 1-seFopStatusNotInvolvedInFOP,
        ''' 2-seFopStatusMasterDocument, 4-seFopStatusMemberDocument,
        ''' 6-seFopStatusMasterAndChild].</param>
        <System.Runtime.InteropServices.DispId(12), System.Runtime.InteropServices.PreserveSig()> _
        Function IsDocumentFOP( _
        <System.Runtime.InteropServices.Out()> ByRef FOPStatus As Integer) As Integer

        '''<summary>
        ''' Returns the FOP members.
        '''</summary>
        '''<param name="Members">The member list.</param>
        <System.Runtime.InteropServices.DispId(14), System.Runtime.InteropServices.PreserveSig()> _
        Function GetMembersForFOA( _
        <System.Runtime.InteropServices.Out(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> ByRef Members As Object) As Integer

    End Interface


    '''<summary>
    ''' Enumeration describing the FOP status of the document.
    '''</summary>
    Public Enum DocFOPStatus
        ''' <summary>
        ''' The values are bit flags: FOPMasterAndChild (6) is FOPMasterDocument (2) Or
        ''' FOPMemberDocument (4). Test a status with And, e.g. 6 And 4 = 4. The values must equal
        ''' those of the COM enum.
        ''' </summary>
        FopStatusUnknown = 0
        NotInvolvedInFOP = 1
        igDocNotFOP = NotInvolvedInFOP
        FOPMasterDocument = 2
        FOPMemberDocument = 4
        FOPMasterAndChild = 6
    End Enum

    ''' <summary>
    ''' Same dispatch rules as IDocAuto. The Out parameter of the two version functions is
    ''' meaningful only when the returned HRESULT is zero or positive; a failure there arrives as a
    ''' negative return value, not as an exception.
    ''' </summary>
    <System.Runtime.InteropServices.ComImport(), _
    System.Runtime.InteropServices.Guid("DF778D1B-0AA4-11D1-BC6E-0800360E1E02"), _
    System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)> _
    Public Interface IRMgrApp

        '''<summary>
        ''' Open document supporting Part Family,Assembly Family,
        ''' Weldment Family and Detail Views.
        '''</summary>
        '''<param name="FileName">The name of the file to open. [BStr].</param>
        '''<param name="RevisionRuleOption">Specify an existing version
        ''' control revision rule to configure the document.
        ''' [System.Type.Missing - to use the default revision rule of last update
        ''' option].</param>
        '''<param name="StopFileOpenIfRevisionRuleNotApplicable">Specify option to
        ''' stop opening the file if the specified [RevisionRuleOption] cannot be
        ''' applied.
        ''' [default 0-False].</param>
        <System.Runtime.InteropServices.DispId(3), System.Runtime.InteropServices.PreserveSig()> _
        Function Open( _
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> ByVal FileName As String, _
        <System.Runtime.InteropServices.[In](), System.Runtime.InteropServices.Optional(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> ByVal RevisionRuleOption As System.Object, _
        <System.Runtime.InteropServices.[In](), System.Runtime.InteropServices.Optional(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> ByVal StopFileOpenIfRevisionRuleNotApplicable As System.Object) As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)> Object

        '''<summary>
        ''' Exits current operation and releases memory.
        '''</summary>
        <System.Runtime.InteropServices.DispId(21), System.Runtime.InteropServices.PreserveSig()> _
        Sub Quit()

        '''<summary>
        ''' Returns the version of 
        ''' [Solid Edge] file that [FastFind] has saved.
        '''</summary>
        '''<param name="bstrFileName">Represents the iD name of the [Solid Edge]
        ''' file. [BStr].</param>
        '''<param name="pCreatedSEFileVersion">The version of the file that 
        ''' [FastFind] saves.</param>
        <System.Runtime.InteropServices.DispId(24), System.Runtime.InteropServices.PreserveSig()> _
        Function GetCreatedSEFileVersion( _
        <System.Runtime.InteropServices.[In](), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> ByVal bstrFileName As String, _
       <System.Runtime.InteropServices.Out()> ByRef pCreatedSEFileVersion As Integer) As Integer

        '''<summary>
        ''' Returns the version of the last Save
        ''' of a document.
        '''</summary>
        '''<param name="bstrFileName">Represents the iD name of a valid Solid
        ''' Edge document. [BStr].</param>
        '''<param name="pSavedSEFileVersion">The version of the saved file.</param>
        <System.Runtime.InteropServices.DispId(25), System.Runtime.InteropServices.PreserveSig()> _
        Function GetSavedSEFileVersion( _
        <System.Runtime.InteropServices.[In](), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> ByVal bstrFileName As String, _
        <System.Runtime.InteropServices.Out()> ByRef pSavedSEFileVersion As Integer) As Integer

    End Interface

End Namespace
