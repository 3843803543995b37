Imports FastFinderCommons

' Saving copied files into the database (CopyBom).
Partial Public Class SQL_Save

    ''' <summary>Saves a CAD file, open in Revision Manager and in Properties, into the database.</summary>
    Friend Function SaveSEFileInfosToDB(ByVal FileName As Configuration.MyFileClass, ByVal Document As RevisionManager.Document, ByVal Properties As SEProperties) As Boolean
        Return SaveDocToDB(FileName.RealName, Document, Properties)
    End Function

    ''' <summary>Saves another file (one without CAD properties) into the database.</summary>
    Friend Function SaveNotSEFileInfosToDB(ByVal FileName As Configuration.MyFileClass) As Boolean
        Return SaveDocToDB(FileName.RealName, CType(revisionManagerApplication.Open(FileName.RealName), RevisionManager.Document), New SEProperties)
    End Function

End Class
