Imports FastFinderCommons

' FFViewer stands in the global namespace, so that the files' "Imports FFViewer" reach its
' document groups, column names and folder levels.
Namespace Global

    Partial Public Class FFViewer

        ''' <summary>
        ''' The document groups, one tab and one table each; the same numbers are stored as
        ''' ConfigItem.LastDokGruppe and read as Configuration.DocType.
        ''' </summary>
        Public Enum DokGruppenTypes
            Parts = 0
            Assemblies = 1
            Drafts = 2
            Special1 = 3
            Special2 = 4
            Special3 = 5
        End Enum

        ''' <summary>
        ''' Fields of the documents table under the names of the main view, for DLM.DFN. A name with
        ''' a column in DLM.Tables(0) has its field id; the others (from 1000 on) have no column there.
        ''' </summary>
        Public Enum DatabaseFieldName
            TransID = DLM.FieldIDs.DokID
            Dok_Filenn = DLM.FieldIDs.DokBez
            DocRevision = DLM.FieldIDs.Revision
            Filename = DLM.FieldIDs.Dateiname
            Dok_Last_io_user = DLM.FieldIDs.Dateiname
            Dok_TypeFile = DLM.FieldIDs.Erweiterung
            Filepath = DLM.FieldIDs.i9_PfadNameTyp
            Dok_Path = DLM.FieldIDs.i9_PfadNameTyp
            Dok_Work_Status = DLM.FieldIDs.DLMStatus
            File_Status = DLM.FieldIDs.Status
            Dok_status = DLM.FieldIDs.Status
            AUDate = DLM.FieldIDs.Changed
            Dok_Creationtim = DLM.FieldIDs.CreationTime
            Dok_CreationDat = DLM.FieldIDs.CreationTime
            Dok_Modifiedtim = DLM.FieldIDs.LastSaveTime
            Dok_ModifiedDat = DLM.FieldIDs.LastSaveTime
            Dok_Customer = 1000
            Dok_orderid
            Dok_storagedate
            Dok_ContainsExternalPrt
            Dok_PaintingColor
            Dok_PaintingStatus
            Dok_PaintingWho
            Dok_Pdm_Verknpfung
            Dok_DocReplacement
            Dok_series_number
            Dok_Instockwhere
            Dok_Iswhere
            Dok_LastOpen
        End Enum

        ''' <summary>Folder levels below the watched folder's first level (FolderFilter's tree).</summary>
        Public Enum Ebene
            L1 = DLM.FieldIDs.Ebene2
            L2 = DLM.FieldIDs.Ebene3
            L3 = DLM.FieldIDs.Ebene4
            L4 = DLM.FieldIDs.Ebene5
        End Enum

        ''' <summary>Extensions (DLM.FieldIDs.Erweiterung) of the documents of each group, as ADO_DB selects them.</summary>
        Friend Shared ReadOnly PartTypes As ICollection(Of String) = {".par", ".psm", ".xls"}
        Friend Shared ReadOnly AssemblyTypes As ICollection(Of String) = {".asm", ".pwd"}
        Friend Shared ReadOnly DraftTypes As ICollection(Of String) = {".dft"}

        Friend Shared Function EbeneColumn(ByVal Level As Ebene) As String
            Return DLM.DFN(Level)
        End Function

    End Class

End Namespace
