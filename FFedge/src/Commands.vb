' Names a fixed set of command identifiers; with no explicit values, each member's value is its
' position, starting at zero with Metadaten.
Option Explicit On
Option Strict On

Imports SolidEdgeFramework

Friend Enum Commands
    Metadaten
    ImportExport
    Kategorisierung
    Schriftkopf
    Vorlage
    Massstab
    SaveAs
    SaveCopyAs
    ReserveFileName
    OpenDraft
    AutoUpdate
    Pruefung
    Freigabe
    Revision
    FFViewer
    FFViewerSearch
    FFViewerFilter
    debug
    FitView
    inDB
    Hilfe
    about
End Enum
