''' <summary>
''' The built-in Outlook properties offered in the mapping grids, and the data-type words that the
''' grids show and that mSharePoint turns into SharePoint field types.
''' </summary>
Public Module mOutlookSupportedFields
    ''' <summary>
    ''' Keyed by the lower-case property name.
    ''' </summary>
    Public dicSupportFields As New Dictionary(Of String, String)

    ''' <summary>
    ''' Types beside OlUserPropertyType: the body (a Note), a choice list and recipients (a User
    ''' field). Body and choice use the values that fMappings writes as numbers.
    ''' </summary>
    Enum enMyOutlookDataType
        ''' <summary>
        ''' The three values sit in the same Select Case in GetDataType as the Outlook property
        ''' types, so each must differ from every OlUserPropertyType value to reach its own case.
        ''' </summary>
        olBody = 1000000
        olChoice = 2000000
        olRecipients = 3000000
    End Enum

    ''' <summary>
    ''' Names keep Outlook's casing for display, and LoadSupportFields keys them by lower case, so a
    ''' lookup in dicSupportFields must lower-case its name first.
    ''' </summary>
    Private ReadOnly strSupportedFields As String() = {
        "Subject", "Categories", "Importance", "Sensitivity", "CreationTime", "LastModificationTime", "MessageClass", "Mileage", "BillingInformation", "Companies",
        "To", "CC", "BCC", "SenderName", "SenderEmailAddress", "SentOn", "ReceivedTime", "FlagRequest", "FlagStatus", "FlagIcon", "BodyFormat", "ConversationTopic", "DownloadState", "ExpiryTime", "DeferredDeliveryTime", "ReminderTime", "Recipients",
        "Start", "End", "Location", "Duration", "AllDayEvent", "BusyStatus", "Organizer", "RequiredAttendees", "OptionalAttendees", "Resources", "MeetingStatus", "NetMeetingType", "ResponseStatus", "RecurrenceState",
        "DueDate", "StartDate", "DateCompleted", "Status", "PercentComplete", "Owner", "Ownership", "DelegationState", "TotalWork", "ActualWork", "Complete", "Role",
        "FullName", "FirstName", "MiddleName", "LastName", "Title", "Suffix", "NickName", "CompanyName", "Department", "JobTitle", "ManagerName", "AssistantName", "Profession", "Gender", "Birthday", "Anniversary", "Spouse", "Children", "SelectedMailingAddress",
        "Email1Address", "Email2Address", "Email3Address", "BusinessTelephoneNumber", "HomeTelephoneNumber", "MobileTelephoneNumber", "BusinessFaxNumber", "PagerNumber",
        "BusinessAddress", "BusinessAddressStreet", "BusinessAddressCity", "BusinessAddressState", "BusinessAddressPostalCode", "BusinessAddressCountry",
        "HomeAddress", "HomeAddressStreet", "HomeAddressCity", "HomeAddressState", "HomeAddressPostalCode", "HomeAddressCountry", "WebPage", "IMAddress",
        "Type", "ContactNames"}

    ''' <summary>
    ''' Stored in lower case because IsDateFieldOutlookInternal compares against LCase of the name.
    ''' Some entries, such as "flagdueby" and "taskduedate", are not in strSupportedFields, so the
    ''' test also answers for names outside the grid list.
    ''' </summary>
    Private ReadOnly strDateFields As String() = {"creationtime", "lastmodificationtime", "senton", "receivedtime", "expirytime", "deferreddeliverytime", "remindertime",
        "start", "end", "duedate", "startdate", "datecompleted", "birthday", "anniversary", "flagdueby", "taskduedate", "taskstartdate", "taskcompleteddate"}

    Public Sub LoadSupportFields()
        ' Cleared first so a second call rebuilds the dictionary rather than adding to it.
        dicSupportFields.Clear()
        For Each strField As String In strSupportedFields
            ' Assigning through the indexer rather than Add makes a repeated name overwrite its
            ' entry instead of throwing.
            dicSupportFields(LCase(strField)) = strField
        Next
    End Sub

    ''' <summary>
    ''' True for the built-in date properties that Outlook reports with the internal type.
    ''' </summary>
    Public Function IsDateFieldOutlookInternal(ByVal strFieldName As String) As Boolean
        ' IndexOf returns -1 when the name is absent. For example, "SentOn" becomes "senton", is
        ' found at index 2, and gives True.
        Return Array.IndexOf(strDateFields, LCase(strFieldName)) >= 0
    End Function

    ''' <summary>
    ''' The choice values of a property listed in IsChoiceDataType, indexed by the property's
    ''' numeric value (unused numbers keep their number).
    ''' </summary>
    Public Function GetChoiceList(ByVal strFieldName As String) As Object
        ' Lower-cased, so "Importance" and "IMPORTANCE" select the same list.
        Select Case LCase(strFieldName)
            Case "importance"
                ' The index is the property's value, so Importance 2 reads "High" and 0 reads
                ' "Low".
                Return New String() {"Low", "Normal", "High"}
            Case "flagstatus"
                Return New String() {"No Flag", "Complete", "Marked"}
            Case "flagicon"
                Return New String() {"None", "Purple", "Orange", "Green", "Yellow", "Blue", "Red"}
            Case "sensitivity"
                Return New String() {"Normal", "Personal", "Private", "Confidential"}
            Case "bodyformat"
                Return New String() {"Unspecified", "Plain", "HTML", "Rich Text"}
            Case "busystatus"
                Return New String() {"Free", "Tentative", "Busy", "Out of Office"}
            Case "downloadstate"
                Return New String() {"Header Only", "Full Item"}
            Case "status"
                Return New String() {"Not Started", "In Progress", "Complete", "Waiting", "Deferred"}
            Case "meetingstatus"
                ' Values 2, 4 and 6 have no name and keep their digits as text, so the array
                ' indices still line up: 5 gives "Canceled" and 7 gives "Received and Canceled".
                Return New String() {"Non Meeting", "Meeting", "2", "Received", "4", "Canceled", "6", "Received and Canceled"}
            Case "netmeetingtype"
                Return New String() {"NetMeeting", "NetShow", "Exchange Conferencing"}
            Case "gender"
                Return New String() {"Unspecified", "Female", "Male"}
            Case "selectedmailingaddress"
                Return New String() {"None", "Home", "Business", "Other"}
            Case "delegationstate"
                Return New String() {"Not Delegated", "Unknown", "Accepted", "Declined"}
            Case "ownership"
                Return New String() {"New Task", "Delegated Task", "Own Task"}
            Case "responsestatus"
                Return New String() {"None", "Organized", "Tentative", "Accepted", "Declined", "Not Responded"}
            Case "recurrencestate"
                Return New String() {"Not Recurring", "Master", "Occurrence", "Exception"}
        End Select
        ' Any name not listed gets an empty array rather than Nothing, so a caller can loop over
        ' it or read its length without a Nothing check.
        Return New String() {}
    End Function

    ''' <summary>
    ''' The word shown in the grid's type column for an Outlook property type.
    ''' </summary>
    Public Function GetDataType(ByVal lngType As Long) As String
        ' Several Outlook types map to one word, so the word cannot be turned back into a single
        ' type.
        Select Case lngType
            Case Microsoft.Office.Interop.Outlook.OlUserPropertyType.olYesNo
                Return "Yes/No"
            Case Microsoft.Office.Interop.Outlook.OlUserPropertyType.olDateTime
                Return "Date/Time"
            ' Percent shares "Numeric" with number, so a percent property and a number property
            ' look alike in the grid.
            Case Microsoft.Office.Interop.Outlook.OlUserPropertyType.olNumber, Microsoft.Office.Interop.Outlook.OlUserPropertyType.olPercent
                Return "Numeric"
            ' Duration is shown as "Integer", the same word as olInteger.
            Case Microsoft.Office.Interop.Outlook.OlUserPropertyType.olInteger, Microsoft.Office.Interop.Outlook.OlUserPropertyType.olDuration
                Return "Integer"
            Case Microsoft.Office.Interop.Outlook.OlUserPropertyType.olCurrency
                Return "Currency"
            ' The values that fMappings writes for body, choice and recipients reach these three
            ' cases.
            Case enMyOutlookDataType.olBody
                Return "Note"
            Case enMyOutlookDataType.olChoice
                Return "Choice"
            Case enMyOutlookDataType.olRecipients
                Return "User"
        End Select
        ' Any unmatched value, including olText itself, is shown as "Text".
        Return "Text"
    End Function

    Public Function GetBoolean(ByVal intValue As Integer) As String
        ' CBool turns 0 into False and any other value into True, so 1 and -1 both give "True".
        Return CStr(CBool(intValue))
    End Function
End Module
