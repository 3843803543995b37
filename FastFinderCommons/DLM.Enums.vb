Partial Public Class DLM

    ''' <summary>Modes of SQLExecute.</summary>
    Public Enum ExecuteMode
        ExecNonQuery = 1
        ExecReader = 3
        ExecClose = 6
    End Enum

    ''' <summary>SQLExecute modes as the synchronisation program names them.</summary>
    Public Enum DLMStates
        Inserting = 1
        Deleting = 1
        Reading = 3
        RawSaving = 6
    End Enum

    ''' <summary>SQLExecute modes as the user-field list names them.</summary>
    Public Enum Resultmode
        SqlResult = 3
        ComandSE = 6
    End Enum

    ''' <summary>Indices of Tables.</summary>
    Public Enum TableIDs
        Dok = 0
        DokUserProperty = 1
        AsmLink = 2
        DftLink = 3
        PrtLink = 4
        Deleted = 5
        OpenDocs = 6
        KatAssembly = 7
        KatDraft = 8
        KatPart = 9
        Config = 10
        Blattformat = 11
        Schriftkopf = 12
        LastChange = 13
    End Enum

    Public Enum TableID
        Dok = TableIDs.Dok
        DokUserProperty = TableIDs.DokUserProperty
        AsmLink = TableIDs.AsmLink
        DftLink = TableIDs.DftLink
        PrtLink = TableIDs.PrtLink
    End Enum

    Public Enum TableIdx
        DokReg = TableIDs.Dok
        UsrReg = TableIDs.DokUserProperty
        ''' <summary>Mandatory fields are rows of the title-block table named "Pflichtfeld[.ext]".</summary>
        Mandatory = TableIDs.Schriftkopf
    End Enum

    Public Enum TableNames
        BelegStamm = TableIDs.Dok
        BelegZusatz = TableIDs.DokUserProperty
        BelegLinks_db_asm = TableIDs.AsmLink
        BelegLinks_dft = TableIDs.DftLink
        BelegLinks_db_part = TableIDs.PrtLink
    End Enum

    Public Enum ATab
        SolidEdgeDocuments = TableIDs.Dok
    End Enum

    ''' <summary>Category levels; KategorieColumn gives the column of a level.</summary>
    Public Enum Kategorie
        A = 0
        B = 1
        C = 2
        D = 3
        E = 4
        Category1 = A
        Category2 = B
        Category3 = C
        Category4 = D
        Category5 = E
        main_kat = B
        kat2 = C
        kat3 = D
        kat4 = E
    End Enum

    ''' <summary>The main values (Hauptwerte) A..G.</summary>
    Public Enum Hauptwert
        A = 0
        B
        C
        D
        E
        F
        G
    End Enum

    ''' <summary>Index into RelationName of the relation a document is looked up by.</summary>
    Public Enum Relation
        ParentChild = 0
        asmdrw = 4
        pardrw = 4
        DrawingVariant = 4
    End Enum

    ''' <summary>Indices into SEPropertySetNames.</summary>
    Public Enum SEPropertySetNameIds
        Custom = 0
        Userdefined = 0
        SummaryInformation = 1
        DocumentSummaryInformation = 2
        MechanicalModeling = 3
        SolidEdgeAsBuiltDocumentSummaryInformation9 = 3
        ProjectInformation = 4
        ExtendedSummaryInformation = 5
    End Enum

    Public Enum SEPropertySetIDs
        General = SEPropertySetNameIds.MechanicalModeling
    End Enum

    ''' <summary>Status of a document as the CAD program keeps it (in work, in review, released, archived).</summary>
    Public Enum eDocumentStatus
        eStatusInWork = 1
        eStatusProduktion = eStatusInWork
        eStatusInReview = 2
        eStatusPruefung = eStatusInReview
        eStatusFreigabe = 3
        eStatusArchive = 4
    End Enum

    ''' <summary>Type ids of user-defined property values (the property types of the files).</summary>
    Public Enum cBenTypeIDs
        Int = 3
        [Double] = 5
        Bool = 11
        [String] = 31
        DateTime = 64
    End Enum

End Class
