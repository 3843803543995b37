Imports FastFinder
Namespace Global.SolidEdgeFramework
    ''' <summary>
    ''' I was having issues with the interop assembly and the enumeration of 
    ''' commands. In specific the Part Edit Insert Part Command. Thus, I decided
    ''' to restrict the number of commands I support.
    ''' I found that some of the commands enumerated in the interop did not
    ''' behave as expected when they were sent to the main window.
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum SolidEdgeCommandConstants
        seAssemblyPlacePartCommand = 32791
        ''' <summary>
        ''' Four select members share the value 45000, so turning a value back into a name may give
        ''' any of them; compare values, not names.
        ''' </summary>
        sePartSelectCommand = 45000
        sePartInsertPartCommand = 40254     '' This seems to work fine...
        seSheetMetalSelectCommand = 45000
        seAssemblySelectCommand = 45000
        seDraftSelectCommand = 45000
        seConvertCommand = 10452
        seRefreshViewCommand = 32876
        seSurfaceVisualCommand = 11129
        seDimensionNewDrawingView = 90001
    End Enum
End Namespace
