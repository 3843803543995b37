' Reads, writes and deletes properties stored inside Solid Edge files through the
' SolidEdgeFileProperties COM library, and converts property values into the column types of the
' document table fields described by DLM. Each instance holds one COM property-set object. open
' creates it for a file and clears the cached user-defined properties. The read, write, delete and
' GetProp members work on that object, and close saves and releases it, so open comes before them
' and close after. The public GetProp fills a per-file cache of user-defined properties on first
' use and removes each entry as a field consumes it.
Imports FastFinderCommons
Imports FastFinderCommons.ExceptionBoxForm

Public Class SEProperties

#Region "Definitions"
    ''' <summary>
    ''' Loaded once in the constructor; supplies the translated error caption and the configured
    ''' property names that Customization_0 to Customization_9 map to.
    ''' </summary>
    Friend Config As New Configuration.ConfigClass
    'Proptery Interfaces
    Private AllProperties As SolidEdgeFileProperties.PropertySets = Nothing


    ''' <summary>
    ''' Cache of user-defined properties keyed by property name, built lazily by the public GetProp
    ''' and reset to Nothing by open; entries are removed as they are read.
    ''' </summary>
    Dim _CustomProperties As Dictionary(Of String, SEFileProperty)
#End Region

#Region " Methods "

    Sub New()
        Config.Load("")
    End Sub
#Region "Open/Close Filee"
    ''' <summary>
    ''' Opens value as the current file, read-only when ro is True, after releasing any object left
    ''' from an earlier open.
    ''' </summary>
    Public Sub open(ByVal value As String, Optional ByVal ro As Boolean = False)
        If AllProperties IsNot Nothing Then
            If System.Runtime.InteropServices.Marshal.IsComObject(AllProperties) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(AllProperties)
            AllProperties = Nothing
        End If
        'Solid Edge SDK
        Try
            AllProperties = New SolidEdgeFileProperties.PropertySets
        Catch ex As Exception
            ExceptionBox("", ex)
        End Try
        Dim jss As SolidEdgeFileProperties.IJPropertySets = DirectCast(AllProperties, SolidEdgeFileProperties.IJPropertySets)
        jss.Open(value, ro)
        ' Clearing the cache makes the next user-defined GetProp rebuild it from the newly opened
        ' file instead of returning values of the previous file.
        _CustomProperties = Nothing
    End Sub
    ''' <summary>
    ''' Close the Filem
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub close()
        ' Saves before closing so that changes made through write and delete reach the file. Any
        ' failure is swallowed, so close never throws; if Save throws, Close and the release are
        ' skipped and AllProperties keeps its value.
        Try
            If AllProperties IsNot Nothing Then
                AllProperties.Save()
                AllProperties.Close()
                If System.Runtime.InteropServices.Marshal.IsComObject(AllProperties) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(AllProperties)
                AllProperties = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Open the file and return a list of filenames 
    ''' </summary>
    ''' <param name="BaseFileName"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' if file ist not a member of a femily of parts 
    ''' a List with one Enty BaseFileName is returned
    ''' Othrwise, the returned List contains an entry for each member
    ''' </remarks>
    Default Public ReadOnly Property getFilenames(ByVal BaseFileName As String) As List(Of String)
        Get
            Dim result As New List(Of String)
            ' Only names ending in .asm, in any letter case, are checked for family membership;
            ' every other file yields a one-entry list without touching COM.
            If BaseFileName.ToLower.EndsWith(".asm") Then
                'Get File Properties from Filer
                If AllProperties Is Nothing Then
                    'Solid Edge SDK
                    Try
                        ' Created on demand so the property also works without open, and kept in
                        ' AllProperties afterwards.
                        AllProperties = New SolidEdgeFileProperties.PropertySets
                    Catch ex As Exception
                        ExceptionBox("", ex)
                    End Try
                End If 'AllseProperties is nothing

                'Check if File is memeber of a Family of Parts
                Dim isMember As Boolean
                AllProperties.IsFileFamilyOfAssembly(BaseFileName, isMember)

                'Add all members to List
                Dim memberCount As Integer
                Dim memberArray As Array = Nothing
                If isMember Then
                    ' Each member name is appended after '!', e.g. base x.asm with members A and B
                    ' gives x.asm!A and x.asm!B.
                    AllProperties.GetFamilyOfAssemblyMemberNames(BaseFileName, memberCount, memberArray)
                    'Loop thru all members
                    For Each member As String In memberArray
                        result.Add(BaseFileName & "!" & member)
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
#End Region

#Region "write/delete/read proerty"
    ''' <summary>
    ''' Maps a document table field to its Solid Edge property: the user-defined set is searched by
    ''' property name, every other set by numeric ID. Fields that are not SEPropertyField return
    ''' Nothing, not DefaultValue.
    ''' </summary>
    Public Function read(ByVal fieldID As DLM.FieldIDs, ByVal DefaultValue As Object) As Object
        If TypeOf (FastFinderCommons.DLM.DoksTableFields(fieldID)) Is DLM.SEPropertyField Then
            Dim seprop As DLM.SEProperty = CType(FastFinderCommons.DLM.DoksTableFields(fieldID), DLM.SEPropertyField).SEProperty
            If seprop.SetNameId = DLM.SEPropertySetNameIds.Userdefined Then
                Return GetProp(FastFinderCommons.DLM.SEPropertySetNames(seprop.SetNameId), seprop.ID, DefaultValue, True)
            Else
                Return GetProp(FastFinderCommons.DLM.SEPropertySetNames(seprop.SetNameId), seprop.ID, DefaultValue, False)
            End If
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Same field mapping as the field-based read; fields without a Solid Edge property are
    ''' ignored.
    ''' </summary>
    Public Sub write(ByVal fieldID As DLM.FieldIDs, ByVal value As Object)
        If TypeOf (FastFinderCommons.DLM.DoksTableFields(fieldID)) Is DLM.SEPropertyField Then
            Dim seprop As DLM.SEProperty = CType(FastFinderCommons.DLM.DoksTableFields(fieldID), DLM.SEPropertyField).SEProperty

            If seprop.SetNameId = DLM.SEPropertySetNameIds.Userdefined Then
                SetProp(FastFinderCommons.DLM.SEPropertySetNames(seprop.SetNameId), seprop.ID, value, True)
            Else
                SetProp(FastFinderCommons.DLM.SEPropertySetNames(seprop.SetNameId), seprop.ID, value, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The lookup mode is left to DelProp, which chooses by-name access only for the set at index 0
    ''' of SEPropertySetNames.
    ''' </summary>
    Public Sub delete(ByVal fieldID As DLM.FieldIDs)
        If TypeOf (FastFinderCommons.DLM.DoksTableFields(fieldID)) Is DLM.SEPropertyField Then

            Dim seprop As DLM.SEProperty = CType(FastFinderCommons.DLM.DoksTableFields(fieldID), DLM.SEPropertyField).SEProperty
            DelProp(FastFinderCommons.DLM.SEPropertySetNames(seprop.SetNameId), seprop.ID)
        End If
    End Sub

    ''' <summary>
    ''' The set at index 0 of SEPropertySetNames is accessed by name and all others by ID, so
    ''' IDIndex must be a name for that set and an ID for the rest.
    ''' </summary>
    Public Function read(ByVal SetName As String, ByVal IDIndex As Object, ByVal DefaultValue As Object) As Object
        If SetName.Equals(FastFinderCommons.DLM.SEPropertySetNames(0)) Then
            Return GetProp(SetName, IDIndex, DefaultValue, True)
        Else
            Return GetProp(SetName, IDIndex, DefaultValue, False)
        End If
    End Function
    Public Sub write(ByVal SetName As String, ByVal IDIndex As Object, ByVal value As Object)
        If SetName.Equals(FastFinderCommons.DLM.SEPropertySetNames(0)) Then
            SetProp(SetName, IDIndex, value, True)
        Else
            SetProp(SetName, IDIndex, value, False)
        End If
    End Sub

    Public Sub delete(ByVal SetName As String, ByVal IDIndex As Object)
        DelProp(SetName, IDIndex)
    End Sub

    ''' <summary>
    ''' Returns DefaultValue when the set or property is missing, when its value is Nothing, or when
    ''' any COM call throws. String values are trimmed, e.g. "  A1 " comes back as "A1"; other types
    ''' are returned as the COM layer delivers them.
    ''' </summary>
    Private Function GetProp(ByVal SetName As String, ByVal IDIndex As Object, ByVal DefaultValue As Object, ByVal ByName As Boolean) As Object
        Dim result As Object
        Try
            Dim currentProperities As SolidEdgeFileProperties.Properties = AllProperties.Item(SetName)
            Dim currentProperty As SolidEdgeFileProperties.Property
            If ByName Then
                currentProperty = currentProperities.Item(IDIndex)
            Else
                currentProperty = currentProperities.PropertyByID(IDIndex)
            End If
            If Not IsNothing(currentProperty) AndAlso Not IsNothing(currentProperty.Value) Then
                result = currentProperty.Value
                If result.GetType Is GetType(String) Then
                    result = Trim(result.ToString)
                End If
            Else
                result = DefaultValue
            End If
        Catch ex As Exception
            result = DefaultValue
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Writes Value into an existing property. In the by-name set a missing property makes the
    ''' lookup or assignment throw, and the inner handler then adds it as a new property; in
    ''' ID-based sets such failures are ignored silently. Only a failure to get the set itself
    ''' reaches the outer handler and is shown with a translated caption.
    ''' </summary>
    Private Sub SetProp(ByVal SetName As String, ByVal IDIndex As Object, ByVal Value As Object, ByVal ByName As Boolean)

        Try
            Dim currentProperities As SolidEdgeFileProperties.Properties = AllProperties.Item(SetName)
            Dim currentProperty As SolidEdgeFileProperties.Property
            Try
                If ByName Then      'User Defined
                    currentProperty = currentProperities.Item(IDIndex)
                    ' DateTime values replace the property instead of being assigned: it is
                    ' deleted and added again under the same name with the new value.
                    If TypeOf Value Is DateTime Then
                        currentProperty.Delete()
                        currentProperities.Add(IDIndex.ToString, Value)
                    Else
                        currentProperty.Value = Value
                    End If
                Else                'Document Summery Information u.a.
                    currentProperty = currentProperities.PropertyByID(IDIndex)
                    currentProperty.Value = Value
                End If
            Catch ex As Exception
                ' Adding is limited to by-name access because the new property is created from its
                ' name, IDIndex.ToString.
                If ByName Then
                    currentProperities.Add(IDIndex.ToString, Value)
                End If
            End Try
        Catch ex As Exception
            ExceptionBox(Config.Trans.Late(56, "Fehler"), ex)
        End Try
    End Sub
    ''' <summary>
    ''' Looks the property up by name in the set at index 0 and by ID in any other set. A missing
    ''' property is ignored, a missing set is reported.
    ''' </summary>
    Private Sub DelProp(ByVal SetName As String, ByVal IDIndex As Object)

        Try
            Dim currentProperities As SolidEdgeFileProperties.Properties = AllProperties.Item(SetName)
            Dim currentProperty As SolidEdgeFileProperties.Property
            Try
                If SetName.Equals(FastFinderCommons.DLM.SEPropertySetNames(0)) Then
                    currentProperty = currentProperities.Item(IDIndex)
                Else
                    currentProperty = currentProperities.PropertyByID(IDIndex)
                End If
                currentProperty.Delete()
            Catch ex As Exception
            End Try
        Catch ex As Exception
            ExceptionBox(Config.Trans.Late(56, "Fehler"), ex)
        End Try
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' One cached user-defined property: its name, its value converted to the matching .NET type,
    ''' and ID holding the DLM.cBenType entry of that type. Entries in the cache always have ID set,
    ''' since one is stored only after a type match.
    ''' </summary>
    Class SEFileProperty
        Public Name As String = ""
        Public Value As Object = Nothing
        Public ID As Integer = -1
    End Class


    ''' <summary>
    ''' Returns Nothing until the public GetProp has read a field from the user-defined set after
    ''' open. Because each read removes its entry, what remains are the user-defined properties no
    ''' field has consumed yet.
    ''' </summary>
    Public ReadOnly Property CustomProperties() As Dictionary(Of String, SEFileProperty)
        Get
            Return _CustomProperties
        End Get
    End Property

    ''' <summary>
    ''' Reads the Solid Edge property behind df from the file given to open and converts it to the
    ''' SQL column type of df, returning DBNull.Value when there is nothing to store. FileName is
    ''' used only to recognise .asm files.
    ''' </summary>
    Public Function GetProp(ByVal FileName As String, ByVal df As DLM.SEPropertyField) As Object
        Dim SetName As String = DLM.SEPropertySetNames(df.SEProperty.SetNameId)
        Dim ID As Object = df.SEProperty.ID 'Integer or String
        Dim value As Object = Nothing
        Dim Property_Set_Exists As Boolean = False

        ' For this set on .asm files Property_Set_Exists stays False, so the value counts as
        ' missing and only the column-type conversion below decides the result, e.g. "" for an
        ' NVarChar column.
        If SetName.Equals(DLM.SEPropertySetNames(DLM.SEPropertySetNameIds.SolidEdgeAsBuiltDocumentSummaryInformation9)) And FileName.ToLower.EndsWith(".asm") Then
            'Workaround, weil das komische Objekt als built wird. Den Wert kann man nicht auslesen
        Else
            'Prüfe obs Property-Set exit:

            For Each PropertySet As SolidEdgeFileProperties.Properties In AllProperties
                Dim PropertySetName As String
                ' A set whose name cannot be read is compared as "", so one unreadable set does
                ' not stop the search.
                Try
                    PropertySetName = PropertySet.Name
                Catch ex As Exception
                    PropertySetName = ""
                End Try

                If PropertySetName.Equals(SetName) Then
                    Property_Set_Exists = True
                    Exit For
                End If
            Next
        End If

        'Property_Set Found

        If Property_Set_Exists Then
            'Property-Set suchen und auslesen
            If SetName.Equals(DLM.SEPropertySetNames(DLM.SEPropertySetNameIds.Userdefined)) Then
                Dim prop As String = ""
                'Save Custom Fields In Memory
                If _CustomProperties Is Nothing Then
                    ' Built once per open from every property in the user-defined set. A property
                    ' is stored only if its value type is found in DLM.cBenTypes; the first match
                    ' wins and its ID comes from DLM.cBenType at the same index. Properties with a
                    ' Nothing value, an unmatched type or an already stored name are skipped,
                    ' because the resulting exception or Dictionary.Add failure is swallowed.
                    _CustomProperties = New Dictionary(Of String, SEFileProperty)

                    Dim props As SolidEdgeFileProperties.Properties = Nothing
                    props = AllProperties.Item(SetName)

                    For i As Integer = 0 To props.Count - 1
                        Dim itm As SolidEdgeFileProperties.Property
                        itm = props.Item(i)

                        Dim fld As New SEFileProperty
                        Try
                            fld.Value = itm.Value
                            If Not itm.Name Is Nothing Then     'vergiss es
                                fld.Name = itm.Name
                                For j As Integer = 0 To DLM.cBenType.Length - 1
                                    If itm.Value.GetType Is DLM.cBenTypes(j) Then
                                        fld.ID = DLM.cBenType(j)
                                        Select Case fld.ID
                                            Case FastFinderCommons.DLM.cBenTypeIDs.Int
                                                Dim v As Integer = itm.Value
                                                fld.Value = v
                                            Case FastFinderCommons.DLM.cBenTypeIDs.Double
                                                Dim v As Double = itm.Value
                                                fld.Value = v
                                            Case FastFinderCommons.DLM.cBenTypeIDs.DateTime
                                                Dim v As DateTime
                                                If IsDate(itm.Value) Then
                                                    v = CDate(itm.Value)
                                                    ' Assigning Nothing to a DateTime stores
                                                    ' DateTime.MinValue (year 1), not a null reference;
                                                    ' the DateTime column conversion at the end turns
                                                    ' year 1 into DBNull because 1 < 1753, the lowest
                                                    ' year SQL Server datetime accepts.
                                                    If v.Year < 1753 Then
                                                        v = Nothing
                                                    End If
                                                Else
                                                    v = Nothing
                                                End If
                                                fld.Value = v
                                            Case FastFinderCommons.DLM.cBenTypeIDs.Bool
                                                Dim v As Boolean = itm.Value
                                                fld.Value = v
                                            Case FastFinderCommons.DLM.cBenTypeIDs.String
                                                Dim v As String = itm.Value.ToString
                                                fld.Value = v
                                        End Select
                                        _CustomProperties.Add(fld.Name, fld)
                                        Exit For
                                    End If
                                Next
                            End If
                        Catch ex As Exception
                        End Try
                    Next
                End If
                'get Value of Field
                prop = ID.ToString
                ' The fields Customization_0 to Customization_9 carry a fixed field name as ID,
                ' which is swapped for the property name set in the configuration; any other ID is
                ' used as the property name directly.
                If prop.Equals(DLM.DFN(DLM.FieldIDs.Customization_0)) Then
                    prop = Config.AsString(FastFinderCommons.Configuration.ConfigItem.CP_CustomProperty0Name, Nothing)
                ElseIf prop.Equals(DLM.DFN(DLM.FieldIDs.Customization_1)) Then
                    prop = Config.AsString(FastFinderCommons.Configuration.ConfigItem.CP_CustomProperty1Name, Nothing)
                ElseIf prop.Equals(DLM.DFN(DLM.FieldIDs.Customization_2)) Then
                    prop = Config.AsString(FastFinderCommons.Configuration.ConfigItem.CP_CustomProperty2Name, Nothing)
                ElseIf prop.Equals(DLM.DFN(DLM.FieldIDs.Customization_3)) Then
                    prop = Config.AsString(FastFinderCommons.Configuration.ConfigItem.CP_CustomProperty3Name, Nothing)
                ElseIf prop.Equals(DLM.DFN(DLM.FieldIDs.Customization_4)) Then
                    prop = Config.AsString(FastFinderCommons.Configuration.ConfigItem.CP_CustomProperty4Name, Nothing)
                ElseIf prop.Equals(DLM.DFN(DLM.FieldIDs.Customization_5)) Then
                    prop = Config.AsString(FastFinderCommons.Configuration.ConfigItem.CP_CustomProperty5Name, Nothing)
                ElseIf prop.Equals(DLM.DFN(DLM.FieldIDs.Customization_6)) Then
                    prop = Config.AsString(FastFinderCommons.Configuration.ConfigItem.CP_CustomProperty6Name, Nothing)
                ElseIf prop.Equals(DLM.DFN(DLM.FieldIDs.Customization_7)) Then
                    prop = Config.AsString(FastFinderCommons.Configuration.ConfigItem.CP_CustomProperty7Name, Nothing)
                ElseIf prop.Equals(DLM.DFN(DLM.FieldIDs.Customization_8)) Then
                    prop = Config.AsString(FastFinderCommons.Configuration.ConfigItem.CP_CustomProperty8Name, Nothing)
                ElseIf prop.Equals(DLM.DFN(DLM.FieldIDs.Customization_9)) Then
                    prop = Config.AsString(FastFinderCommons.Configuration.ConfigItem.CP_CustomProperty9Name, Nothing)
                End If


                ' Removing the entry after reading means a second field asking for the same
                ' property gets nothing and ends as DBNull, or "" for NVarChar, until the next
                ' open rebuilds the cache.
                If _CustomProperties.ContainsKey(prop) Then
                    value = _CustomProperties.Item(prop).Value
                    _CustomProperties.Remove(prop)
                End If
            Else
                Dim currentProperty As SolidEdgeFileProperties.Property = Nothing
                Dim currentSet As SolidEdgeFileProperties.Properties = AllProperties.Item(SetName)
                Try
                    ' Unlike the private GetProp, the lookup mode follows the type of ID rather
                    ' than the set name, and string values are not trimmed.
                    If TypeOf (ID) Is String Then
                        currentProperty = currentSet.Item(ID)
                    Else
                        currentProperty = currentSet.PropertyByID(ID)
                    End If
                Catch ex As Exception
                    'keine fehlermeldung hier. current property sitzt voraus.
                    currentProperty = Nothing
                End Try


                If Not IsNothing(currentProperty) AndAlso Not IsNothing(currentProperty.Value) Then
                    value = currentProperty.Value
                Else
                    value = Nothing
                End If
            End If
        Else
            value = Nothing
        End If

        ' Conversion to the field's column type. NVarChar never yields DBNull because Nothing
        ' becomes "". Bit falls back to False. Int falls back to 0 when conversion fails. A
        ' missing Int, Float or DateTime value ends as DBNull, as does a Float that does not
        ' convert.
        With df
            Select Case df.SqlDBType
                Case SqlDbType.NVarChar
                    If Not (TypeOf (value) Is String) Then
                        If IsNothing(value) Then
                            value = ""
                        Else
                            value = value.ToString
                        End If
                    End If
                Case SqlDbType.Int
                    If Not IsNothing(value) Then
                        Try
                            value = CInt(value)
                        Catch ex As Exception
                            value = 0
                        End Try
                    End If
                Case SqlDbType.DateTime
                    ' E.g. a cached DateTime.MinValue or any date in year 1600 ends as DBNull, as
                    ' does a value that is not a date at all.
                    If IsDate(value) Then
                        If CDate(value).Year < 1753 Then
                            value = Nothing
                        End If
                    Else
                        value = Nothing
                    End If
                Case SqlDbType.Float
                    If Not IsNothing(value) Then
                        Try
                            value = CDbl(value)
                        Catch ex As Exception
                            value = Nothing
                        End Try
                    End If
                Case SqlDbType.Bit
                    If IsNothing(value) Then
                        value = False
                    Else
                        Try
                            value = CBool(value)
                        Catch ex As Exception
                            value = False
                        End Try
                    End If
                ' Char, Decimal, Image and any other column type keep the value unchanged, so only
                ' Nothing is replaced below.
                Case SqlDbType.Char
                Case SqlDbType.Decimal
                Case SqlDbType.Image
            End Select

        End With

        ' Nothing becomes DBNull.Value, the value the database layer uses for an empty column.
        If value Is Nothing Then
            value = DBNull.Value
        End If

        Return value
    End Function


End Class
