Partial Public Class DLM

    ''' <summary>
    ''' Ids of the document fields. The numbers up to 89 are columns of Tables(0) (see Tables); the
    ''' program generations name one column differently, and such names share its number, so that
    ''' DFN gives every name of one column the same column name. Numbers from 100 on are fields that
    ''' are no column of the database (settings columns, revision and export data; but FilesizeInBytes, the
    ''' file size, is one); DFN gives their
    ''' member name. Ebene1..Ebene5 and kat1..volltext are consecutive: callers step with id + 1.
    ''' </summary>
    Public Enum FieldIDs
        NONE = 0
        unknown = -1

        ' 1: document id (Guid)
        DokID = 1
        DocID = DokID
        i1_TemplateKey = DokID
        ' 2: document designation
        DokBez = 2
        i2_DokVB = DokBez
        DokuBez = DokBez
        Dokumentbezeichnung = DokBez
        Sachnummer = DokBez
        VerMFrei = DokBez
        DocNumber = DokBez
        Material_Dok_Nr = DokBez
        ModelBezeichnung = DokBez
        ' 3: revision
        Revision = 3
        i3_RevBez = Revision
        DocRevision = Revision
        RevBez = Revision
        FFVersion = Revision
        ' 6: edited on
        i6_Bearbeitung_am = 6
        ' 7: file name (with member)
        Dateiname = 7
        DocFilename = Dateiname
        DokName = Dateiname
        Filename = Dateiname
        DateiNameErweiterung = Dateiname
        FFFilename = Dateiname
        Dokumentname = Dateiname
        KnotenName = Dateiname
        zzDRFILNAM = Dateiname
        ' 8: extension
        Erweiterung = 8
        i8_Erweiterung = Erweiterung
        DocExtension = Erweiterung
        Extension = Erweiterung
        Erw = Erweiterung
        DateiEndung = Erweiterung
        Dateityp = Erweiterung
        FFExtension = Erweiterung
        oft = Erweiterung
        DokumentArt = Erweiterung
        zzDREXT = Erweiterung
        ' 9: path and name (may end with "!member")
        i9_PfadNameTyp = 9
        DocPathAndName = i9_PfadNameTyp
        DokPathAndName = i9_PfadNameTyp
        DokNamePath = i9_PfadNameTyp
        DateiPfad = i9_PfadNameTyp
        DokPfad = i9_PfadNameTyp
        FullPath = i9_PfadNameTyp
        FullDocPath = i9_PfadNameTyp
        Dokument = i9_PfadNameTyp
        DruckDatei = i9_PfadNameTyp
        Ablageort = i9_PfadNameTyp
        LocalFiletimeWoOffset = i9_PfadNameTyp
        zzFULLPATH = i9_PfadNameTyp
        ' 10: checksum of path and name (PNMD5)
        Checksum = 10
        i10_CheckSum = Checksum
        FileChecksum = Checksum
        Checksumme = Checksum
        DokNamePathCheckSum = Checksum
        ' 11: status text of the document management ("ig", "-1" or a number)
        DLMStatus = 11
        i11_Status = DLMStatus
        ' 12: status number
        Status = 12
        i12_Status = Status
        DocStatus = Status
        DokStatus = Status
        Dokumentstatus = Status
        StatusF = Status
        ' 13: title
        Titel = 13
        DocTitel = Titel
        Haupttitel = Titel
        RevTitel = Titel
        Benennung = Titel
        Bennenung = Titel
        ' 14: author ("gezeichnet")
        Autor = 14
        i14_gezeichnet = Autor
        DocAuthor = Autor
        ReservationUser = Autor
        verfasser = Autor
        Ersteller = Autor
        CreatedBy = Autor
        _Constructor = Autor
        ' 15: subject
        Thema = 15
        DocSubject = Thema
        Sachnamenzusatz = Thema
        ' 16: last author
        Bearbeiter = 16
        i16_Bearbeiter = Bearbeiter
        LastAuthor = Bearbeiter
        LetzterBearbeiter = Bearbeiter
        ' 17..23: revision and release
        RevisionDatum = 17
        i17_DatumRevision = RevisionDatum
        RevDate = RevisionDatum
        RevDat = RevisionDatum
        RevisionText = 18
        i18_VerGrund = RevisionText
        RevText = RevisionText
        FreigabeAm = 19
        i19_Freigabe_am = FreigabeAm
        freigabedatum = FreigabeAm
        DateReleased = FreigabeAm
        FreigabeVon = 20
        i20_Freigabe_durch = FreigabeVon
        freigeber = FreigabeVon
        ReleasedBy = FreigabeVon
        i21_aktuelleRevisonGrund = 21
        i22_VerfahrensKomponente = 22
        i23_SeriennrDieseGilt = 23
        ' 24, 25: change stamp and user of the database row
        Changed = 24
        CheckInDate = Changed
        AddedToFF = Changed
        ChangeDate = Changed
        Changer = 25
        CheckInName = Changer
        AddedBy = Changer
        ChangedBy = Changer
        ' 26: project
        Projekt = 26
        i26_Projekt = Projekt
        Project = Projekt
        ' 27..29
        Kommentar = 27
        Comments = Kommentar
        Bemerkung = Kommentar
        Keywords = 28
        CreationTime = 29
        DokErzeugt = CreationTime
        FileCreationDate = CreationTime
        Created = CreationTime
        ' 30..34: folder levels under the watched folder
        Ebene1 = 30
        Ebene2 = 31
        Ebene3 = 32
        Ebene4 = 33
        Ebene5 = 34
        FileLevel0 = Ebene1
        FileLevel1 = Ebene2
        FileLevel2 = Ebene3
        FileLevel3 = Ebene4
        FileLevel4 = Ebene5
        Level1 = Ebene1
        Level2 = Ebene2
        Level3 = Ebene3
        Level4 = Ebene4
        Level5 = Ebene5
        Unterpfad = Ebene1
        ' 35..39: category levels A..E of the document
        kat1 = 35
        kat2 = 36
        kat3 = 37
        kat4 = 38
        volltext = 39
        Kat = kat1
        _Kategorie_Spalte1 = kat1
        _Kategorie_Spalte2 = kat2
        _Kategorie_Spalte3 = kat3
        _Kategorie_Spalte4 = kat4
        _Kategorie_Spalte5 = volltext
        Category1 = kat1
        Category2 = kat2
        Category3 = kat3
        Category4 = kat4
        Category5 = volltext
        ' 40..43
        LastSaveTime = 40
        DokGeändert = LastSaveTime
        FileLastSavedDate = LastSaveTime
        LastWriteTime = LastSaveTime
        SavedVersion = 41
        SE_SavedAsVersion = SavedVersion
        VersiondesDokuments = SavedVersion
        SEVersionErstellt = SavedVersion
        IntVersion = 42
        FFUpdatedSEVersion = IntVersion
        LetzteVersiondesDokuments = IntVersion
        SEVersion = IntVersion
        FOPStatus = 43
        SE_FOP = FOPStatus
        IsFOP = FOPStatus
        ' 44..61: further properties of the file
        Kategory = 44
        Category = Kategory
        Manager = 45
        Firma = 46
        Material = 47
        _Category_clsfn_Date = 48
        _Category_clsfn_by = 49
        GeprüftAm = 50
        versionsdatum = GeprüftAm
        prüfer = 51
        _Checker = prüfer
        BearbeitetVon = 52
        RevisionVon = 53
        StatusDatum = 54
        StatusVon = 55
        ArchVerweis = 56
        ArchDatum = 57
        ErstelltVON_Original = 58
        ErstelltAM_Original = 59
        Verfassungsdatum = 60
        ArtikelNr = 61
        DocArtikelNummer = ArtikelNr
        RevArtikelNummer = ArtikelNr
        ' 62..68: main values, 69..75: their aliases, 76, 77: main features
        HWA = 62
        HWB = 63
        HWC = 64
        HWD = 65
        HWE = 66
        HWF = 67
        HWG = 68
        AliasA = 69
        AliasB = 70
        AliasC = 71
        AliasD = 72
        AliasE = 73
        AliasF = 74
        AliasG = 75
        _Hauptmerkmal1 = 76
        _Hauptmerkmal2 = 77
        i78_VBDirectory = 78
        i79_VBFilename = 79
        ' 80..89: custom properties whose names the configuration gives
        UserDef1 = 80
        UserDef2 = 81
        UserDef3 = 82
        UserDef4 = 83
        UserDef5 = 84
        UserDef6 = 85
        UserDef7 = 86
        UserDef8 = 87
        UserDef9 = 88
        UserDef10 = 89
        ApplicationDefinedProperty1State = UserDef1
        ApplicationDefinedProperty2State = UserDef2
        ApplicationDefinedProperty3State = UserDef3
        ApplicationDefinedProperty4State = UserDef4
        ApplicationDefinedProperty5State = UserDef5
        ApplicationDefinedProperty6State = UserDef6
        ApplicationDefinedProperty7State = UserDef7
        ApplicationDefinedProperty8State = UserDef8
        ApplicationDefinedProperty9State = UserDef9
        ApplicationDefinedProperty10State = UserDef10
        Customization_0 = UserDef1
        Customization_1 = UserDef2
        Customization_2 = UserDef3
        Customization_3 = UserDef4
        Customization_4 = UserDef5
        Customization_5 = UserDef6
        Customization_6 = UserDef7
        Customization_7 = UserDef8
        Customization_8 = UserDef9
        Customization_9 = UserDef10
        SEDocKeywords = UserDef1
        SEDocReview = UserDef2
        SEDocRevision = UserDef3
        SEDocTitle = UserDef4
        SEDocNumber = UserDef5
        SEDocStatus = UserDef6
        SEDocKategorie = UserDef7
        SEDocZeichner = UserDef8
        SEDocBearbeiter = UserDef9
        SEDocFreigabe = UserDef10
        ERPid1 = UserDef1
        ERPid2 = UserDef2
        ERPid3 = UserDef3
        ERPid4 = UserDef4
        ERPid5 = UserDef5
        ERPid6 = UserDef6
        ERPid7 = UserDef7
        ERPid8 = UserDef8
        ERPid9 = UserDef9
        ERPid10 = UserDef10

        ' From 100 on: no column of the database.
        nullnull = 100
        AENDERUNGNOETIG
        BILD_HOCHLADEN
        DND_BILD
        GOTOLINK
        ITOLINK
        MDTNUMMER
        NEUHOCHLADEN
        NOTIZ
        SERIENBRIEFMANUELLERSTELLEN
        WV_GROESSE_MAXHEIGHT
        WV_GROESSE_MAXWIDTH
        PDFIDrucker
        PDFIDrucker2
        PDFIDrucker3
        PDFIDrucker4
        PDFILIZENZSCHLUESSELDRUCKER
        PDFILIZENZSCHLUESSELDRUCKER2
        PDFILIZENZSCHLUESSELDRUCKER3
        PDFILIZENZSCHLUESSELDRUCKER4
        PDFIARCHIVIERER
        PDFIARCHIVIERER2
        PDFIARCHIVIERER3
        PDFIARCHIVIERER4
        PDFIBROWSER
        PDFIBROWSER2
        PDFIBROWSER3
        PDFIBROWSER4
        sechmaErsteller = 136
        sechmaID
        sechmaKategorie
        sechmaMappe
        sechmaProjekt
        sechmaSachnummer
        sechmaStichwort
        sechmaVariante
        sechmaVersion
        sechmaZeichnungsnummer
        AlternateName
        BaselinedBy
        DateBaselined
        DocReference
        Changes = RevisionText
        FilesizeInBytes = 151 ' the number it had, which stored column setups hold
        SEForiegnKeyState
        BearbeitungsZustand
        Lieferadresse
        LieferadresseKategorie
        Mandant
        Prioritaet
        StandardMitarbeiter
        Zustaendigkeit
        ' the revision list (RevisionItemControl) shows document rows: name, revision, status,
        ' revision text, made (date, by) and released (date, by)
        RR_Name = Dateiname
        RR_REV = Revision
        RR_PSTA = Status
        RR_Description = RevisionText
        RR_ReleasedBy = Autor
        RR_ReleasedDateTime = CreationTime
        RR_ApprovedBy = FreigabeVon
        RR_ApprovedDateTime = FreigabeAm
    End Enum

    ''' <summary>Field ids of the synchronisation program; the numbers are those of FieldIDs.</summary>
    Public Enum DFNs
        ID = FieldIDs.DokID
        Checksum = FieldIDs.Checksum
        PathAndName = FieldIDs.i9_PfadNameTyp
        FileName = FieldIDs.Dateiname
        Extension = FieldIDs.Erweiterung
        Ebene1 = FieldIDs.Ebene1
        Ebene2 = FieldIDs.Ebene2
        Ebene3 = FieldIDs.Ebene3
        Ebene4 = FieldIDs.Ebene4
        Ebene5 = FieldIDs.Ebene5
        LastChange = FieldIDs.Changed
        LastChangeUser = FieldIDs.Changer
        CreatedWith = FieldIDs.SavedVersion
        LastChangeWith = FieldIDs.IntVersion
        FOP = FieldIDs.FOPStatus
        ModelBezeichnung = FieldIDs.DokBez
        Custom01 = FieldIDs.UserDef1
        Custom02 = FieldIDs.UserDef2
        Custom03 = FieldIDs.UserDef3
        Custom04 = FieldIDs.UserDef4
        Custom05 = FieldIDs.UserDef5
        Custom06 = FieldIDs.UserDef6
        Custom07 = FieldIDs.UserDef7
        Custom08 = FieldIDs.UserDef8
        Custom09 = FieldIDs.UserDef9
        Custom10 = FieldIDs.UserDef10
    End Enum

    ''' <summary>Column ids of the removal dialog; the numbers are those of FieldIDs.</summary>
    Public Enum ACol
        PathAndFilename = FieldIDs.i9_PfadNameTyp
        Checksum = FieldIDs.Checksum
    End Enum

    ''' <summary>Column ids of the open/insert code; the numbers are those of FieldIDs.</summary>
    Public Enum Documents
        DocumentName = FieldIDs.i9_PfadNameTyp
        Document_Status = FieldIDs.Status
        Document_Status_Bez = FieldIDs.DLMStatus
        Checkout_User = FieldIDs.Autor
    End Enum

End Class
