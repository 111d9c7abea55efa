' Reads and writes Inventor document properties (iProperties) by property-set choice and display
' name, by fixed property IDs, or as dates, and uses them to refill a document's part number,
' author, creation date and designer after a new file name is chosen. The name-based methods share
' one pattern: select the set from a Propsetenum value, scan it for a case-insensitive
' display-name match, then either write the value or return the stored value or the caller's
' fallback. When a property is missing and writing is requested, only the user-defined and
' Inventor Tools sets get a new property; any other set is redirected to the user-defined set.
' GetPropertyValuesGeneral fills a caller's dictionary from every property set in one pass.
Imports Inventor
Public Module InventorProperty
    ''' <summary>
    ''' Maps a property-set display name to Propsetenum. The match is exact and case-sensitive, and
    ''' any unrecognised text, including an empty string, falls to User_Defined_Properties.
    ''' </summary>
    Public Function Stringtopropset(ByVal propset As String) As Propsetenum
        Select Case propset
            Case "Summary Information"
                Return Propsetenum.Summary_Information
            Case "Document Summary Information"
                Return Propsetenum.Document_Summary_Information
            Case "Design Tracking Properties"
                Return Propsetenum.Design_Tracking_Properties
            Case "Inventor Tools Properties"
                Return Propsetenum.Inventor_Tools_Properties
            Case Else
                Return Propsetenum.User_Defined_Properties
        End Select
    End Function
    ''' <summary>
    ''' Reads a property when SetProp is False and returns the caller's fallback text if no property
    ''' of that name exists. With SetProp True it writes the value, creating the property if needed,
    ''' and returns the value now stored. Any exception is swallowed by the Catch, so the caller
    ''' gets an empty string or whatever result was set before the failure.
    ''' </summary>
    Public Function GetOrSetProp(ByVal odoc As Inventor.Document, ByVal PropsetName As Propsetenum, ByVal propertyname As String, ByVal newpropvalueordefaultwhennotfound As String, ByVal SetProp As Boolean) As String
        Dim functionReturnString As String = ""
        Dim propertysetx As PropertySet = Nothing
        Dim propertyx As Inventor.Property = Nothing
        Dim bFoundprop As Boolean
        Try
            bFoundprop = False
            Select Case PropsetName
                Case Propsetenum.Summary_Information
                    propertysetx = CType(odoc.PropertySets.Item("Summary Information"), PropertySet)
                Case Propsetenum.Document_Summary_Information
                    propertysetx = CType(odoc.PropertySets.Item("Document Summary Information"), PropertySet)
                Case Propsetenum.Design_Tracking_Properties
                    propertysetx = CType(odoc.PropertySets.Item("Design Tracking Properties"), PropertySet)
                Case Propsetenum.User_Defined_Properties
                    propertysetx = CType(odoc.PropertySets.Item("User Defined Properties"), PropertySet)
                Case Propsetenum.Inventor_Tools_Properties
                    ' Item throws when the set is absent, so the Inventor Tools set is created on
                    ' first use instead of failing.
                    Try
                        propertysetx = CType(odoc.PropertySets.Item("Inventor Tools"), PropertySet)
                    Catch ex As Exception
                        propertysetx = CType(odoc.PropertySets.Add("Inventor Tools"), PropertySet)
                    End Try

            End Select
            ' propertyx is declared outside the loop, so after Exit For it still refers to the
            ' matched property used below; it is read only when bFoundprop is True.
            For Each propertyx In propertysetx
                If UCase(propertyx.DisplayName) = UCase(propertyname) Then
                    bFoundprop = True
                    Exit For
                End If
            Next
            If bFoundprop = True Then
                If SetProp = True Then
                    ' Design Status is stored as a number, so the three accepted words become 1, 2
                    ' or 3; any other text leaves the property unchanged.
                    If PropsetName = Propsetenum.Design_Tracking_Properties AndAlso propertyname = "Design Status" Then
                        Select Case newpropvalueordefaultwhennotfound
                            Case "WorkInProgress"
                                If propertyx.Value <> Int(1) Then
                                    propertyx.Value = Int(1)
                                End If
                            Case "Pending"
                                If propertyx.Value <> Int(2) Then
                                    propertyx.Value = Int(2)
                                End If
                            Case "Released"
                                If propertyx.Value <> Int(3) Then
                                    propertyx.Value = Int(3)
                                End If
                        End Select
                    ElseIf Left(propertyx.Expression, 1) = "=" Then
                        If (Left(newpropvalueordefaultwhennotfound, 1) = "=" AndAlso newpropvalueordefaultwhennotfound <> propertyx.Expression) Or newpropvalueordefaultwhennotfound = "" Then
                            propertyx.Value = newpropvalueordefaultwhennotfound
                        End If
                    Else
                        ' The write happens only when the value differs, which avoids touching an
                        ' unchanged property.
                        If propertyx.Value <> newpropvalueordefaultwhennotfound Then
                            propertyx.Value = newpropvalueordefaultwhennotfound
                        End If
                    End If
                    ' For a part document the Material property is also pushed to the part's
                    ' actual material. Materials are compared case-insensitively, and the first
                    ' match is assigned only if it is not already the current one; a name with no
                    ' match leaves the material as it is.
                    If PropsetName = Propsetenum.Design_Tracking_Properties And propertyname = "Material" Then
                        If odoc.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
                            For Each materialx As Material In odoc.Materials
                                If UCase(materialx.Name) = UCase(newpropvalueordefaultwhennotfound) Then
                                    If CType(odoc, PartDocument).ComponentDefinition.Material.Name = materialx.Name Then
                                    Else
                                        CType(odoc, PartDocument).ComponentDefinition.Material = materialx
                                    End If
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If
                ' Reading Design Status turns 1, 2 or 3 back into its word; any other stored
                ' number leaves the result as an empty string.
                If PropsetName = Propsetenum.Design_Tracking_Properties And propertyname = "Design Status" Then
                    Select Case propertyx.Value
                        Case 1
                            functionReturnString = "WorkInProgress"
                        Case 2
                            functionReturnString = "Pending"
                        Case 3
                            functionReturnString = "Released"
                    End Select
                Else
                    functionReturnString = CStr(propertyx.Value)
                End If
            Else
                If SetProp = True Then
                    If PropsetName = Propsetenum.User_Defined_Properties Or PropsetName = Propsetenum.Inventor_Tools_Properties Then
                        ' Add takes the value first and the name second, creating a new custom
                        ' property with that value.
                        propertyx = propertysetx.Add(newpropvalueordefaultwhennotfound, propertyname)
                        functionReturnString = CStr(propertyx.Value)
                    Else
                        ' Standard sets cannot gain new properties, so a missing name is retried
                        ' against the user-defined set; that set takes the Add branch above, which
                        ' keeps the recursion one level deep.
                        functionReturnString = GetOrSetProp(odoc, Propsetenum.User_Defined_Properties, propertyname, newpropvalueordefaultwhennotfound, SetProp)
                    End If
                Else
                    functionReturnString = newpropvalueordefaultwhennotfound
                End If
            End If
        Catch ex As Exception
        Finally
            propertysetx = Nothing
            propertyx = Nothing
            bFoundprop = Nothing
        End Try
        Return functionReturnString
    End Function
    ''' <summary>
    ''' Behaves like the overload above but also hands back the property's formula through
    ''' expressionpropvalue when the stored expression starts with "=". The argument is left
    ''' untouched when there is no formula or no match. This version has no Catch, so lookup and
    ''' write errors reach the caller.
    ''' </summary>
    Public Function GetOrSetProp(ByVal odoc As Inventor.Document, ByVal PropsetName As Propsetenum, ByVal propertyname As String, ByVal newpropvalueordefaultwhennotfound As String, ByVal SetProp As Boolean, ByRef expressionpropvalue As String) As String
        Dim functionReturnString As String = ""
        Dim propertysetx As PropertySet = Nothing
        Dim propertyx As Inventor.Property = Nothing
        Dim bFoundprop As Boolean
        Try
            bFoundprop = False
            Select Case PropsetName
                Case Propsetenum.Summary_Information
                    propertysetx = CType(odoc.PropertySets.Item("Summary Information"), PropertySet)
                Case Propsetenum.Document_Summary_Information
                    propertysetx = CType(odoc.PropertySets.Item("Document Summary Information"), PropertySet)
                Case Propsetenum.Design_Tracking_Properties
                    propertysetx = CType(odoc.PropertySets.Item("Design Tracking Properties"), PropertySet)
                Case Propsetenum.User_Defined_Properties
                    propertysetx = CType(odoc.PropertySets.Item("User Defined Properties"), PropertySet)
                Case Propsetenum.Inventor_Tools_Properties
                    Try
                        propertysetx = CType(odoc.PropertySets.Item("Inventor Tools"), PropertySet)
                    Catch ex As Exception
                        propertysetx = CType(odoc.PropertySets.Add("Inventor Tools"), PropertySet)
                    End Try

            End Select
            For Each propertyx In propertysetx
                If UCase(propertyx.DisplayName) = UCase(propertyname) Then
                    bFoundprop = True
                    Exit For
                End If
            Next
            If bFoundprop = True Then
                If SetProp = True Then
                    If PropsetName = Propsetenum.Design_Tracking_Properties AndAlso propertyname = "Design Status" Then
                        Select Case newpropvalueordefaultwhennotfound
                            Case "WorkInProgress"
                                If propertyx.Value <> Int(1) Then
                                    propertyx.Value = Int(1)
                                End If
                            Case "Pending"
                                If propertyx.Value <> Int(2) Then
                                    propertyx.Value = Int(2)
                                End If
                            Case "Released"
                                If propertyx.Value <> Int(3) Then
                                    propertyx.Value = Int(3)
                                End If
                        End Select
                    ElseIf Left(propertyx.Expression, 1) = "=" Then
                        If (Left(newpropvalueordefaultwhennotfound, 1) = "=" AndAlso newpropvalueordefaultwhennotfound <> propertyx.Expression) Or newpropvalueordefaultwhennotfound = "" Then
                            propertyx.Value = newpropvalueordefaultwhennotfound
                        End If
                    Else
                        If propertyx.Value <> newpropvalueordefaultwhennotfound Then
                            propertyx.Value = newpropvalueordefaultwhennotfound
                        End If
                    End If
                    If PropsetName = Propsetenum.Design_Tracking_Properties And propertyname = "Material" Then
                        If odoc.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
                            For Each materialx As Material In odoc.Materials
                                If UCase(materialx.Name) = UCase(newpropvalueordefaultwhennotfound) Then
                                    If CType(odoc, PartDocument).ComponentDefinition.Material.Name = materialx.Name Then
                                    Else
                                        CType(odoc, PartDocument).ComponentDefinition.Material = materialx
                                    End If
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If
                If PropsetName = Propsetenum.Design_Tracking_Properties And propertyname = "Design Status" Then
                    Select Case propertyx.Value
                        Case 1
                            functionReturnString = "WorkInProgress"
                        Case 2
                            functionReturnString = "Pending"
                        Case 3
                            functionReturnString = "Released"
                    End Select
                Else
                    ' Only this non-Design-Status read path and the Add path below fill
                    ' expressionpropvalue; Design Status never reports an expression.
                    If Left(propertyx.Expression, 1) = "=" Then
                        expressionpropvalue = propertyx.Expression
                    End If
                    functionReturnString = CStr(propertyx.Value)
                End If
            Else
                If SetProp = True Then
                    If PropsetName = Propsetenum.User_Defined_Properties Or PropsetName = Propsetenum.Inventor_Tools_Properties Then
                        propertyx = propertysetx.Add(newpropvalueordefaultwhennotfound, propertyname)
                        If Left(propertyx.Expression, 1) = "=" Then
                            expressionpropvalue = propertyx.Expression
                        End If
                        functionReturnString = CStr(propertyx.Value)
                    Else
                        ' The ByRef argument is passed on, so a formula found in the user-defined
                        ' set still reaches the caller.
                        functionReturnString = GetOrSetProp(odoc, Propsetenum.User_Defined_Properties, propertyname, newpropvalueordefaultwhennotfound, SetProp, expressionpropvalue)
                    End If
                Else
                    functionReturnString = newpropvalueordefaultwhennotfound
                End If
            End If
        Finally
            propertysetx = Nothing
            propertyx = Nothing
            bFoundprop = Nothing
        End Try
        Return functionReturnString
    End Function

    ''' <summary>
    ''' Date counterpart of the name-based lookup: reads, writes or creates a date property and
    ''' returns the stored value as a Date. There is no Catch, so errors, including a stored value
    ''' that CDate cannot convert, reach the caller.
    ''' </summary>
    Public Function GetOrSetDateProp(ByVal odoc As Inventor.Document, ByVal PropsetName As InventorProperty.Propsetenum, ByVal propertyname As String, ByVal newpropvalueorvaluewhennotfound As Date, ByVal SetProp As Boolean) As Date
        Dim propertysetx As PropertySet = Nothing
        Dim propertyx As Inventor.Property = Nothing
        Dim bFoundprop As Boolean
        Try
            bFoundprop = False
            Select Case PropsetName
                Case Propsetenum.Summary_Information
                    propertysetx = CType(odoc.PropertySets.Item("Summary Information"), PropertySet)
                Case Propsetenum.Document_Summary_Information
                    propertysetx = CType(odoc.PropertySets.Item("Document Summary Information"), PropertySet)
                Case Propsetenum.Design_Tracking_Properties
                    propertysetx = CType(odoc.PropertySets.Item("Design Tracking Properties"), PropertySet)
                Case Propsetenum.User_Defined_Properties
                    propertysetx = CType(odoc.PropertySets.Item("User Defined Properties"), PropertySet)
                Case Propsetenum.Inventor_Tools_Properties
                    Try
                        propertysetx = CType(odoc.PropertySets.Item("Inventor Tools"), PropertySet)
                    Catch ex As Exception
                        propertysetx = CType(odoc.PropertySets.Add("Inventor Tools"), PropertySet)
                    End Try
            End Select
            For Each propertyx In propertysetx
                If UCase(propertyx.DisplayName) = UCase(propertyname) Then
                    bFoundprop = True
                    Exit For
                End If
            Next
            If bFoundprop = True Then
                If SetProp = True Then
                    ' The default Date value stands for "no date" and is written as 1 January 1601
                    ' instead.
                    If newpropvalueorvaluewhennotfound = CDate(Nothing) Then
                        propertyx.Value = #1/1/1601#
                    Else
                        ' The value is rewritten when it differs or when the stored value is not
                        ' already a Date, so a text value holding the same date gets replaced by a
                        ' real date.
                        If (propertyx.Value <> newpropvalueorvaluewhennotfound) Or Not (propertyx.Value.GetType.Equals(newpropvalueorvaluewhennotfound.GetType)) Then
                            propertyx.Value = newpropvalueorvaluewhennotfound
                        End If
                    End If
                End If
                Return CDate(propertyx.Value)
            Else
                If SetProp = True Then
                    If PropsetName = Propsetenum.User_Defined_Properties Or PropsetName = Propsetenum.Inventor_Tools_Properties Then

                        propertyx = propertysetx.Add(newpropvalueorvaluewhennotfound, propertyname)
                        Return CDate(propertyx.Value)
                    Else
                        ' Missing properties in standard sets are created in the user-defined set,
                        ' as the text version does.
                        Return GetOrSetDateProp(odoc, Propsetenum.User_Defined_Properties, propertyname, newpropvalueorvaluewhennotfound, True)

                    End If
                Else
                    If PropsetName = Propsetenum.User_Defined_Properties Or PropsetName = Propsetenum.Inventor_Tools_Properties Then

                        Return newpropvalueorvaluewhennotfound
                    Else
                        ' A read miss in a standard set retries the user-defined set through the
                        ' text overload. The date goes in as fallback text, and the returned text
                        ' is converted back to a Date on return.
                        Return GetOrSetProp(odoc, Propsetenum.User_Defined_Properties, propertyname, newpropvalueorvaluewhennotfound, False)
                    End If
                End If
            End If
        Finally
            propertysetx = Nothing
            propertyx = Nothing
            bFoundprop = Nothing
        End Try

    End Function


    ''' <summary>
    ''' Reads or writes a Summary Information property by its fixed property ID and returns its
    ''' value as text. Unlike the name-based overloads, it creates nothing, and a failed lookup or
    ''' write raises to the caller.
    ''' </summary>
    Public Function GetOrSetProp(ByVal odoc As Inventor.Document,
                                  ByVal Summarypropertyname As Inventor.PropertiesForSummaryInformationEnum,
                                     ByVal propvalue As String,
                                     ByVal SetProp As Boolean) As String
        Dim proppertyx As Inventor.Property
        Try

            proppertyx = odoc.PropertySets.Item("Summary Information").ItemByPropId(Summarypropertyname)
            If SetProp = True Then
                proppertyx.Value = propvalue
            End If
            Return CStr(proppertyx.Value)
        Finally
            proppertyx = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same as the Summary Information version but addresses the Document Summary Information set
    ''' by property ID.
    ''' </summary>
    Public Function GetOrSetProp(ByVal odoc As Inventor.Document,
                                     ByVal DocSummarypropertyname As Inventor.PropertiesForDocSummaryInformationEnum,
                                     ByVal propvalue As String,
                                     ByVal SetProp As Boolean) As String
        Dim proppertyx As Inventor.Property
        Try

            proppertyx = odoc.PropertySets.Item("Document Summary Information").ItemByPropId(DocSummarypropertyname)
            If SetProp = True Then
                proppertyx.Value = propvalue
            End If
            Return CStr(proppertyx.Value)
        Finally
            proppertyx = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same pattern for the Design Tracking Properties set; UpdateForNew uses it for the part
    ''' number and designer.
    ''' </summary>
    Public Function GetOrSetProp(ByVal odoc As Inventor.Document,
                                     ByVal DesignTrackingpropertyname As Inventor.PropertiesForDesignTrackingPropertiesEnum,
                                     ByVal propvalue As String,
                                     ByVal SetProp As Boolean) As String
        Dim proppertyx As Inventor.Property
        Try

            proppertyx = odoc.PropertySets.Item("Design Tracking Properties").ItemByPropId(DesignTrackingpropertyname)
            If SetProp = True Then
                proppertyx.Value = propvalue
            End If
            Return CStr(proppertyx.Value)
        Finally
            proppertyx = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Resets the identifying properties of a copied document: part number, author, creation date
    ''' and designer. The caller's string arguments are not reassigned even though they are ByRef.
    ''' Only the first occurrence of the old file name inside the part number is replaced.
    ''' </summary>
    Public Sub UpdateForNew(ByRef odoc As Inventor.Document, ByRef orgfilename As String, ByRef newfilename As String)

        ' Both names lose their folder and extension, so only base names are compared and
        ' substituted.
        Dim strOlddocname As String = System.IO.Path.GetFileNameWithoutExtension(orgfilename)
        Dim strNewdocname As String = System.IO.Path.GetFileNameWithoutExtension(newfilename)
        Dim strOldpartnumber As String = Nothing
        Dim icount As Int16
        strOldpartnumber = GetOrSetProp(odoc,
                                        Inventor.PropertiesForDesignTrackingPropertiesEnum.kPartNumberDesignTrackingProperties,
                                        "",
                                        False)
        ' A part number already equal to the new name needs no change.
        If strOldpartnumber <> strNewdocname Then
            ' Case-insensitive search for the old name inside the part number. Example: old
            ' "ABC-100", new "ABC-200", part number "X-ABC-100-R1" gives icount 3.
            icount = InStr(1, strOldpartnumber, strOlddocname, CompareMethod.Text)
            Dim newstring As String
            Select Case icount
                ' When the old name does not appear in the part number, it is left alone and the
                ' remaining properties are still updated.
                Case 0
                    GoTo SkippedPartNumber
                Case 1  ' beginning
                    newstring = strNewdocname
                Case Else
                    ' Keeps the text before the match. With icount 3 this is "X-", giving
                    ' "X-ABC-200".
                    newstring = Left(strOldpartnumber, icount - 1) & strNewdocname

            End Select

            ' Appends whatever follows the old name. In the example, 12 > 3 + 7 - 1 = 9, so Mid
            ' from position 10 adds "-R1" and the result is "X-ABC-200-R1".
            If Len(strOldpartnumber) > icount + Len(strOlddocname) - 1 Then
                newstring &= Mid(strOldpartnumber, icount + Len(strOlddocname))
            End If
            strOldpartnumber = GetOrSetProp(odoc,
                                            Inventor.PropertiesForDesignTrackingPropertiesEnum.kPartNumberDesignTrackingProperties,
                                            newstring,
                                            True)
SkippedPartNumber:
        End If

        ' The author and designer come from the UserName of the document's Parent.
        GetOrSetProp(odoc, Inventor.PropertiesForSummaryInformationEnum.kAuthorSummaryInformation, odoc.Parent.UserName, True)

        ' Now is passed to the five-argument text overload, so the creation date is converted to
        ' text before being written.
        GetOrSetProp(odoc, InventorProperty.Propsetenum.Design_Tracking_Properties, "Date Created", Now, True)
        GetOrSetProp(odoc, Inventor.PropertiesForDesignTrackingPropertiesEnum.kDesignerDesignTrackingProperties, odoc.Parent.UserName, True)
        ' Marking the document dirty flags it as modified after these property writes.
        odoc.Dirty = True


    End Sub

    ''' <summary>
    ''' Fills the values of a caller-supplied dictionary whose keys are the wanted property display
    ''' names. Keys with no matching property keep their existing values. Empty property values are
    ''' stored as "BLANK" so that they can be told apart from unfilled entries.
    ''' </summary>
    Public Sub GetPropertyValuesGeneral(ByVal oDoc As Document,
                                        ByRef DictPropNames As Dictionary(Of String, String),
                                        ByVal NewDocFileName As String)
        Dim sPropName As String = ""
        Dim oProp As Inventor.Property = Nothing
        Dim oPropSet As PropertySet = Nothing

        Dim oPropSets As PropertySets = oDoc.PropertySets
        Dim ilistcount As Integer = DictPropNames.Count
        Dim icounter_built As Integer = 0

        ' "Filename" is not read from the properties but derived from NewDocFileName, and only for
        ' documents saved at least once; unsaved ones get "FILE-NOT-SAVED".
        If DictPropNames.ContainsKey("Filename") = True Then
            icounter_built += 1  ' to keep track of how many properties are loaded
            If oDoc.FileSaveCounter > 0 Then
                DictPropNames("Filename") = (System.IO.Path.GetFileNameWithoutExtension(NewDocFileName)).Replace(System.IO.Path.GetDirectoryName(NewDocFileName), "")
            Else
                DictPropNames("Filename") = "FILE-NOT-SAVED"
            End If
        End If


        ' The property scan is skipped only when every key was already filled, which happens just
        ' when the dictionary holds "Filename" alone.
        If ilistcount > icounter_built Then
            For Each oPropSet In oPropSets  ' actually a property group - contains properties that are shared (summary, design tracking, user-defined and custom)
                For Each oProp In oPropSet  ' this represents individual property
                    sPropName = oProp.DisplayName
                    ' A property named "Filename" is skipped so that it cannot overwrite the
                    ' derived file name.
                    If sPropName <> "Filename" Then
                        ' Every set is scanned, so if the same display name appears in several
                        ' sets, the last set visited decides the value.
                        If DictPropNames.ContainsKey(sPropName) = True Then
                            icounter_built += 1
                            If CStr(oProp.Value) <> "" Then
                                DictPropNames(sPropName) = oProp.Value.ToString
                            Else
                                DictPropNames(sPropName) = "BLANK"
                            End If
                        End If
                    End If
                Next
            Next
        End If

    End Sub

    ''' <summary>
    ''' Propsetenum chooses which property set the name-based methods open. The values 0 to 4 each
    ''' map to one set, and Stringtopropset sends any unknown name to User_Defined_Properties.
    ''' </summary>
    Public Enum Propsetenum
        Summary_Information = 0
        Document_Summary_Information = 1
        Design_Tracking_Properties = 2
        User_Defined_Properties = 3
        Inventor_Tools_Properties = 4
        ''' <summary>The set the add-in keeps its own tracking properties in (the Inventor Tools set).</summary>
        Custom = Inventor_Tools_Properties
        ''' <summary>
        ''' Alias with the same value as User_Defined_Properties, so either name takes the
        ''' user-defined branches.
        ''' </summary>
        UserDefined = User_Defined_Properties
    End Enum
End Module
