' Reads and writes Solid Edge file properties of one document at a time through a single
' SolidEdgeFileProperties PropertySets COM object. Callers call open, then any number of reads,
' writes and deletes by field ID or by set name, then close, which saves unless the file was
' opened read-only. The field-ID methods resolve a field through DoksTableFields and
' SEPropertySetNames, so set 0 is addressed by property name and every other set by numeric
' property ID. The public GetProp fills a cache of the custom set once per file name and converts
' each value to the field's SQL type, with DBNull for missing values.
Imports FastFinderCommons, SolidEdgeFileProperties

Public Class SEProperties
    ''' <summary>
    ''' The one COM object shared by every member; open replaces it, close releases it, and
    ''' getFilenames creates it on demand when nothing is open.
    ''' </summary>
    Private AllProperties As PropertySets = Nothing
    ''' <summary>
    ''' Remembered by open so that close knows whether to call Save.
    ''' </summary>
    Private OpenedReadOnly As Boolean

    ''' <summary>
    ''' Returns True once the file is open and False only when the user cancels the error dialog;
    ''' any previously held object is released first.
    ''' </summary>
    Public Function open(value As String, Optional ro As Boolean = False) As Boolean

        If AllProperties IsNot Nothing Then
            ' ReleaseComObject returns the remaining reference count, so the loop runs until it
            ' reaches 0 and the object is fully freed before a new one is created.
            While Runtime.InteropServices.Marshal.IsComObject(AllProperties) AndAlso Runtime.InteropServices.Marshal.ReleaseComObject(AllProperties) > 0
            End While
            AllProperties = Nothing
        End If
        Try
            AllProperties = New PropertySets 'SolidEdgeFileProperties.PropertySets
        Catch ex As Exception
            ExceptionBox("", ex)
        End Try
        Dim ok = False
        ' Each failed Open shows a Retry/Cancel box; Retry loops and tries the same path again, so
        ' the loop ends only on success or cancel.
        Do Until ok
            Try
                CType(AllProperties, IJPropertySets).Open(value, ro)
                ok = True
            Catch ex As Exception
                Select Case MsgBox(String.Format(trans.late(321, "Das Dokument '{0}' konnte nicht geöffnet werden."), value) + neueZeile + trans.late(14, "Meldung: ") + ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.RetryCancel, trans.late(15, "Fehler"))
                    Case MsgBoxResult.Retry
                    ' On cancel the new object stays assigned but unopened, and the cache and
                    ' read-only flag keep their previous values.
                    Case MsgBoxResult.Cancel, MsgBoxResult.Abort
                        Return False
                End Select
            End Try
        Loop
        ' Clearing the cache makes the next GetProp reread the custom set from the newly opened
        ' file.
        _CustomProperties = Nothing
        OpenedReadOnly = ro
        Return True
    End Function
    ''' <summary>
    ''' Saves before closing, unless opened read-only. Any exception is shown in an error box. If Save or Close throws, the object is
    ''' kept and the next open releases it.
    ''' </summary>
    Public Sub close()
        Try
            If AllProperties IsNot Nothing Then
                If Not OpenedReadOnly Then AllProperties.Save()
                AllProperties.Close()
                While Runtime.InteropServices.Marshal.IsComObject(AllProperties) AndAlso Runtime.InteropServices.Marshal.ReleaseComObject(AllProperties) > 0
                End While
                AllProperties = Nothing
            End If

        Catch ex As Exception
            ExceptionBox(trans.late(56, "Fehler"), ex)
        End Try
    End Sub

    ''' <summary>
    ''' For a family-of-assemblies .asm, this returns its own name and one entry per member as
    ''' "base!member". For example, "a.asm" with members m1 and m2 gives "a.asm", "a.asm!m1" and
    ''' "a.asm!m2". Every other file gives its own name only.
    ''' </summary>
    Default Public ReadOnly Property getFilenames(BaseFileName As String) As List(Of String)
        Get
            Dim result As New List(Of String)
            ' The extension test is case-insensitive, so "A.ASM" is checked as a family too.
            If BaseFileName.ToLower.EndsWith(".asm") Then
                ' Lets the family check run without a prior open, reusing the shared object.
                If AllProperties Is Nothing Then
                    Try
                        AllProperties = New PropertySets 'SolidEdgeFileProperties.PropertySets
                    Catch exx As Exception
                        ExceptionBox("", exx)
                    End Try
                End If
                Dim iOldVer As Boolean
                Dim lParts As Integer
                Dim sFilename As String
                Dim PartsList As Array = Nothing
                ' The second argument receives whether the file is a family of assemblies.
                AllProperties.IsFileFamilyOfAssembly(BaseFileName, iOldVer)
                If iOldVer Then
                    result.Add(BaseFileName)
                    ' PartsList receives the member names that are appended after the "!"
                    ' separator.
                    AllProperties.GetFamilyOfAssemblyMemberNames(BaseFileName, lParts, PartsList)
                    For Each sFilename In PartsList
                        result.Add(BaseFileName + "!" + sFilename)
                    Next
                Else
                    result.Add(BaseFileName)
                End If
            Else
                result.Add(BaseFileName)
            End If
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Only fields whose spec is an SEPropertyField are read; any other field returns Nothing, not
    ''' DefaultValue.
    ''' </summary>
    Public Function read(fieldID As DLM.FieldIDs, DefaultValue As Object) As Object
        If GetType(DLM.SEPropertyField).IsInstanceOfType(DoksTableFields(fieldID)) Then
            Dim p As DLM.SEProperty = CType(DoksTableFields(fieldID), DLM.SEPropertyField).SEProperty
            ' Set 0 is read by property name, all other sets by numeric property ID.
            If p.SetNameId = 0 Then
                Return GetProp(SEPropertySetNames(p.SetNameId), p.ID, DefaultValue, True)
            Else
                Return GetProp(SEPropertySetNames(p.SetNameId), p.ID, DefaultValue, False)
            End If
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Fields that are not SEPropertyField are ignored without an error.
    ''' </summary>
    Public Sub write(fieldID As DLM.FieldIDs, value As Object)
        If GetType(DLM.SEPropertyField).IsInstanceOfType(DoksTableFields(fieldID)) Then
            Dim p As DLM.SEProperty = CType(DoksTableFields(fieldID), DLM.SEPropertyField).SEProperty
            If p.SetNameId = 0 Then
                SetProp(SEPropertySetNames(p.SetNameId), p.ID, value, True)
            Else
                SetProp(SEPropertySetNames(p.SetNameId), p.ID, value, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' DelProp itself chooses name or ID lookup from the set name, so no flag is passed here.
    ''' </summary>
    Public Sub delete(fieldID As DLM.FieldIDs)
        If GetType(DLM.SEPropertyField).IsInstanceOfType(DoksTableFields(fieldID)) Then
            Dim p As DLM.SEProperty = CType(DoksTableFields(fieldID), DLM.SEPropertyField).SEProperty
            DelProp(SEPropertySetNames(p.SetNameId), p.ID)
        End If
    End Sub

    ''' <summary>
    ''' Same as the field-ID read, but the set is given by name; only the name equal to
    ''' SEPropertySetNames(0) is looked up by property name.
    ''' </summary>
    Public Function read(SetName As String, IDIndex As Object, DefaultValue As Object) As Object
        If SetName.Equals(SEPropertySetNames(0)) Then
            Return GetProp(SetName, IDIndex, DefaultValue, True)
        Else
            Return GetProp(SetName, IDIndex, DefaultValue, False)
        End If
    End Function

    Public Sub write(SetName As String, IDIndex As Object, value As Object)
        If SetName.Equals(SEPropertySetNames(0)) Then
            SetProp(SetName, IDIndex, value, True)
        Else
            SetProp(SetName, IDIndex, value, False)
        End If
    End Sub

    Public Sub delete(SetName As String, IDIndex As Object)
        DelProp(SetName, IDIndex)
    End Sub

    ''' <summary>
    ''' Any failure, such as an unknown set or property, yields DefaultValue, as does a property
    ''' whose value is Nothing. String values are trimmed, so " A1 " comes back as "A1"; other types
    ''' are returned unchanged.
    ''' </summary>
    Private Function GetProp(SetName As String, IDIndex As Object, DefaultValue As Object, ByName As Boolean) As Object
        Dim sproperty As SolidEdgeFileProperties.Property
        Dim value
        Dim SE As Properties

        Try
            SE = CType(AllProperties(SetName), Properties)
            If ByName Then
                sproperty = CType(SE.Item(IDIndex), SolidEdgeFileProperties.Property)
            Else
                sproperty = CType(SE.PropertyByID(IDIndex), SolidEdgeFileProperties.Property)
            End If
            If Not IsNothing(sproperty) AndAlso Not IsNothing(sproperty.Value) Then
                value = sproperty.Value
                If value.GetType Is GetType(String) Then value = Trim(value.ToString)
            Else
                value = DefaultValue
            End If
        Catch ex As Exception
            value = DefaultValue
        End Try
        Return value
    End Function

    ''' <summary>
    ''' By name, a missing property makes Item throw and the inner catch adds it with the value; a
    ''' Date value is written by deleting and re-adding the property instead of assigning Value. By
    ''' ID, a missing property is not created. Only a failure to get the set, or a failing Add,
    ''' reaches the error box.
    ''' </summary>
    Private Sub SetProp(SetName As String, IDIndex As Object, Value As Object, ByName As Boolean)
        Dim sproperty As SolidEdgeFileProperties.Property
        Dim SE As Properties
        Try
            SE = CType(AllProperties(SetName), Properties)
            Try
                If ByName Then
                    sproperty = CType(SE.Item(IDIndex), SolidEdgeFileProperties.Property)
                    If TypeOf (Value) Is Date Then
                        sproperty.Delete()
                        SE.Add(IDIndex.ToString, Value)
                    Else
                        sproperty.Value = Value
                    End If
                Else
                    sproperty = CType(SE.PropertyByID(IDIndex), SolidEdgeFileProperties.Property)
                    sproperty.Value = Value
                End If
            Catch ex As Exception
                If ByName Then SE.Add(IDIndex.ToString, Value)
            End Try
        Catch ex As Exception
            ExceptionBox(trans.late(56, "Fehler"), ex)
        End Try
    End Sub

    ''' <summary>
    ''' A property that cannot be found or deleted is ignored; only a failure to get the set shows
    ''' an error box.
    ''' </summary>
    Private Sub DelProp(SetName As String, IDIndex As Object)
        Try
            Dim sproperty As SolidEdgeFileProperties.Property
            Dim SE As Properties = CType(AllProperties(SetName), Properties)
            Try
                If SetName.Equals(SEPropertySetNames(0)) Then
                    sproperty = CType(SE.Item(IDIndex), SolidEdgeFileProperties.Property)
                Else
                    sproperty = CType(SE.PropertyByID(IDIndex), SolidEdgeFileProperties.Property)
                End If
                sproperty.Delete()
            Catch ex As Exception
            End Try
        Catch ex As Exception
            ExceptionBox(trans.late(56, "Fehler"), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing until GetProp has read the custom set for the current file; entries are removed as
    ''' they are read.
    ''' </summary>
    Public ReadOnly Property CustomProperties() As Dictionary(Of String, SEFileProperty)
        Get
            Return _CustomProperties
        End Get
    End Property
    Private _CustomProperties As Dictionary(Of String, SEFileProperty)
    Private _CustomPropertiesOf As String
    ''' <summary>
    ''' One cached custom property; ID holds the type code taken from cBenType for the matching
    ''' value type.
    ''' </summary>
    Public Class SEFileProperty
        Public Name As String = ""
        Public Value As Object = Nothing
        Public ID As Integer = -1
    End Class
    ''' <summary>
    ''' Reads the value of one SEPropertyField for FileName from the open file and returns it
    ''' converted to the field's SqlDBType, with DBNull.Value for a missing value. FileName only
    ''' keys the custom-set cache and selects the .asm rule; the data always comes from the open
    ''' file.
    ''' </summary>
    Public Function GetProp(FileName As String, df As DLM.SEPropertyField) As Object
        Dim SetName As String = DLM.SEPropertySetNames(df.SEProperty.SetNameId)
        Dim pid As Object = df.SEProperty.ID
        Dim val As Object = Nothing
        Dim gefunden As Boolean = False
        ' For set 3 on an .asm file the sets are not searched, so gefunden stays False and only
        ' the type conversion below runs.
        If SetName.Equals(SEPropertySetNames(3)) And FileName.ToLower.EndsWith(".asm") Then
        Else
            ' A set whose Name throws is treated as "" and never matches.
            For Each oSE As Properties In AllProperties
                Dim s As String
                Try
                    s = oSE.Name
                Catch ex As Exception
                    s = ""
                End Try
                If s.Equals(SetName) Then
                    gefunden = True
                    Exit For
                End If
            Next
        End If
        If gefunden Then
            If SetName.Equals(SEPropertySetNames(0)) Then
                ' The custom set is read once per opened file and name (each family member
                ' gets its own copy) and cached.
                If _CustomProperties Is Nothing OrElse _CustomPropertiesOf <> FileName Then
                    _CustomPropertiesOf = FileName
                    _CustomProperties = New Dictionary(Of String, SEFileProperty)
                    Dim oSE As Properties = Nothing
                    oSE = CType(AllProperties(SetName), Properties)
                    ' Each named custom property becomes one dictionary entry keyed by its name.
                    ' Properties whose value type is not in cBenTypes are not added, and any
                    ' exception, for example from a Nothing value, skips that property. A second
                    ' property with an existing name makes Add throw, so the first one is kept.
                    For i As Integer = 0 To oSE.Count - 1
                        Dim oProp As SolidEdgeFileProperties.Property = CType(oSE(i), SolidEdgeFileProperties.Property)
                        If Not oProp.Name Is Nothing Then
                            Dim sFileProperty As New SEFileProperty
                            Try
                                sFileProperty.Value = oProp.Value
                                If Not oProp.Name Is Nothing Then
                                    sFileProperty.Name = oProp.Name
                                    For j As Integer = 0 To DLM.cBenType.Length - 1
                                        ' cBenTypes and cBenType are parallel arrays: the value's
                                        ' type found at index j gives the type code at the same
                                        ' index.
                                        If oProp.Value.GetType Is DLM.cBenTypes(j) Then
                                            sFileProperty.ID = DLM.cBenType(j)
                                            Select Case sFileProperty.ID
                                                Case 2
                                                    Dim i2 As Integer = oProp.Value
                                                    sFileProperty.Value = i2
                                                Case DLM.cBenTypeIDs.Int
                                                    Dim d As Double = oProp.Value
                                                    sFileProperty.Value = d
                                                Case DLM.cBenTypeIDs.DateTime
                                                    Dim dt As Date
                                                    If IsDate(oProp.Value) Then
                                                        dt = oProp.Value
                                                        ' 1753 is the earliest year the SQL Server datetime
                                                        ' type accepts, so earlier dates are stored as the
                                                        ' Date default.
                                                        If dt.Year < 1753 Then dt = Nothing
                                                    Else
                                                        dt = Nothing
                                                    End If
                                                    sFileProperty.Value = dt
                                                Case DLM.cBenTypeIDs.Bool
                                                    Dim b As Boolean = oProp.Value
                                                    sFileProperty.Value = b
                                                Case DLM.cBenTypeIDs.String
                                                    Dim s As String = oProp.Value.ToString
                                                    sFileProperty.Value = s
                                            End Select
                                            _CustomProperties.Add(sFileProperty.Name, sFileProperty)
                                            Exit For
                                        End If
                                    Next
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                    Next
                End If
                ' Fields named after the fixed schema fields are mapped to custom property names
                ' taken from the configuration; any other name is looked up as it stands.
                Dim propName As String = pid.ToString
                If propName.Equals(DLM.DFN(DLM.FieldIDs.sechmaKategorie)) Then
                    propName = Config.AsString(Configuration.ConfigItem.SEPropCat, Nothing)
                ElseIf propName.Equals(DLM.DFN(DLM.FieldIDs.sechmaMappe)) Then
                    propName = Config.AsString(Configuration.ConfigItem.SEPropSubj, Nothing)
                ElseIf propName.Equals(DLM.DFN(DLM.FieldIDs.sechmaStichwort)) Then
                    propName = Config.AsString(Configuration.ConfigItem.SEPropManager, Nothing)
                ElseIf propName.Equals(DLM.DFN(DLM.FieldIDs.sechmaID)) Then
                    propName = Config.AsString(Configuration.ConfigItem.SEPropCompany, Nothing)
                ElseIf propName.Equals(DLM.DFN(DLM.FieldIDs.sechmaVersion)) Then
                    propName = Config.AsString(Configuration.ConfigItem.SEPropRevNbr, Nothing)
                ElseIf propName.Equals(DLM.DFN(DLM.FieldIDs.sechmaVariante)) Then
                    propName = Config.AsString(Configuration.ConfigItem.SEPropCtrlStatus, Nothing)
                ElseIf propName.Equals(DLM.DFN(DLM.FieldIDs.sechmaSachnummer)) Then
                    propName = Config.AsString(Configuration.ConfigItem.SEPropPN, Nothing)
                ElseIf propName.Equals(DLM.DFN(DLM.FieldIDs.sechmaZeichnungsnummer)) Then
                    propName = Config.AsString(Configuration.ConfigItem.SEPropDocNbr, Nothing)
                ElseIf propName.Equals(DLM.DFN(DLM.FieldIDs.sechmaErsteller)) Then
                    propName = Config.AsString(Configuration.ConfigItem.SEPropCreatBy, Nothing)
                ElseIf propName.Equals(DLM.DFN(DLM.FieldIDs.sechmaProjekt)) Then
                    propName = Config.AsString(Configuration.ConfigItem.SEPropProject, Nothing)
                End If
                If _CustomProperties.ContainsKey(propName) Then
                    val = _CustomProperties(propName).Value
                    ' The entry is removed after it is read. Each custom property is therefore
                    ' delivered only once per open and name, and reading it again yields DBNull,
                    ' or "" or False for NVarChar or Bit fields.
                    _CustomProperties.Remove(propName)
                End If
            Else
                Dim sproperty As SolidEdgeFileProperties.Property = Nothing
                Dim SE As Properties
                SE = CType(AllProperties(SetName), Properties)
                Try
                    ' A string ID selects the property by name, anything else by numeric ID; a
                    ' lookup that throws counts as missing.
                    If TypeOf (pid) Is String Then
                        sproperty = CType(SE.Item(pid), SolidEdgeFileProperties.Property)
                    Else
                        sproperty = CType(SE.PropertyByID(pid), SolidEdgeFileProperties.Property)
                    End If
                Catch ex As Exception
                    sproperty = Nothing
                End Try
                If Not IsNothing(sproperty) AndAlso Not IsNothing(sproperty.Value) Then
                    val = sproperty.Value
                Else
                    val = Nothing
                End If
            End If
        End If
        ' A missing value becomes "" for NVarChar and False for Bit. For Int and Float it stays
        ' Nothing, which becomes DBNull. A value that cannot be converted becomes 0 for Int and
        ' DBNull for Float.
        Select Case CType(df, DLM.FieldSpec).SqlDBType
            Case SqlDbType.NVarChar
                If Not TypeOf (val) Is String Then
                    If val Is Nothing Then
                        val = ""
                    Else
                        val = val.ToString
                    End If
                End If
            Case SqlDbType.Int
                If Not val Is Nothing Then
                    Try
                        val = CType(val, Integer)
                    Catch ex As Exception
                        val = 0
                    End Try
                End If
            ' A value that is not a date or lies before 1753 becomes Nothing and so DBNull; for
            ' example 1601-01-01 gives DBNull.
            Case SqlDbType.DateTime
                If IsDate(val) Then
                    If CDate(val).Year < 1753 Then val = Nothing
                Else
                    val = Nothing
                End If
            Case SqlDbType.Float
                If Not val Is Nothing Then
                    Try
                        val = CType(val, Double)
                    Catch ex As Exception
                        val = Nothing
                    End Try
                End If
            Case SqlDbType.Bit
                If val Is Nothing Then
                    val = False
                Else
                    ' Any non-Nothing value is converted with CType, so "True" or 1 give True; a
                    ' value that cannot be converted throws out of this method, since no catch
                    ' surrounds it.
                    val = CType(val, Boolean)
                End If
        End Select
        ' Nothing is turned into DBNull.Value so that the result can go straight into a database
        ' parameter.
        If val Is Nothing Then val = DBNull.Value
        Return val
    End Function

End Class
