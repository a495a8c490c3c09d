Imports System.Web.Services.Protocols
Imports System.Xml

Namespace MeetingWs

''' <summary>
''' Name ties this class to the MeetingsSoap binding, and the namespace has to equal the one in
''' every method attribute below, or requests and replies go to the wrong elements. DesignerCategory
''' "code" opens the component as code rather than in a designer, and DebuggerStepThrough makes the
''' debugger step over these members.
''' </summary>
<System.Web.Services.WebServiceBindingAttribute(Name:="MeetingsSoap", [Namespace]:="http://schemas.microsoft.com/sharepoint/soap/meetings/"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class Meetings
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol


#Region " Web Services Proxies "


    ''' <summary>
    ''' Builds a client for one site. Later calls on this instance go to the Url set here unless the
    ''' caller assigns Url again. Passing Nothing gives only "/_vti_bin/meetings.asmx", because VB
    ''' concatenation treats Nothing as an empty string.
    ''' </summary>
    Public Sub New(ByVal AStr_Url As String)

        ' VB requires an explicit base constructor call to be the first statement. Nothing else
        ' here changes base settings, so Credentials, Timeout and the rest keep their defaults
        ' until the caller sets them.
        MyBase.New()

        ' AStr_Url is the site address with no trailing slash. The service path is appended as it
        ' stands, so a trailing slash would give a doubled slash in the address.
        Me.Url = AStr_Url & "/_vti_bin/meetings.asmx"

    End Sub


#End Region


    ''' <summary>
    ''' The action URI and both namespaces have to match the service exactly, or the server will not
    ''' recognise the request.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/meetings/RestoreMeeting", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/meetings/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/meetings/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Sub RestoreMeeting(ByVal uid As String)
        ' The string passed to Invoke must equal this method's name, because the base class looks
        ' up the SOAP attribute by that name. The Begin and End variants carry no attribute and
        ' use the same metadata through the same string. Renaming a method without its string
        ' compiles but fails at run time.
        Me.Invoke("RestoreMeeting", New Object() {uid})
    End Sub

    ''' <summary>
    ''' Starts the same request without blocking and returns at once. The outcome is collected later
    ''' by passing the returned IAsyncResult to EndRestoreMeeting. callback may be Nothing, and the
    ''' caller then waits on or polls the IAsyncResult instead.
    ''' </summary>
    Public Function BeginRestoreMeeting(ByVal uid As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' asyncState comes back unchanged as IAsyncResult.AsyncState, so the callback can tell
        ' calls apart.
        Return Me.BeginInvoke("RestoreMeeting", New Object() {uid}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Pairs with BeginRestoreMeeting. The operation returns no value, so this method only waits
    ''' for completion and surfaces any error.
    ''' </summary>
    Public Sub EndRestoreMeeting(ByVal asyncResult As System.IAsyncResult)
        ' The result array is discarded because RestoreMeeting has no return value. A SOAP fault
        ' from the server is raised here as an exception, not from the Begin call.
        Me.EndInvoke(asyncResult)
    End Sub

    ''' <summary>
    ''' The action string is sent as the SOAPAction header. With Wrapped style, both arguments
    ''' travel inside one element named GetMeetingsInformation in the meetings namespace.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/meetings/GetMeetingsInformation", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/meetings/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/meetings/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetMeetingsInformation(ByVal requestFlags As UInteger, ByVal lcid As UInteger) As System.Xml.XmlNode
        ' Neither requestFlags nor lcid can be negative, because both are unsigned 32-bit values
        ' from 0 to 4294967295 and are written as plain numbers.
        Dim results() As Object = Me.Invoke("GetMeetingsInformation", New Object() {requestFlags, lcid})
        ' These methods have no ByRef parameters, so element 0 is the only entry and holds the
        ' return value.
        Return CType(results(0), System.Xml.XmlNode)
    End Function

    ''' <summary>
    ''' requestFlags and lcid are value types, so they are copied into the argument array here.
    ''' Changing the caller's variables after Begin returns does not alter the request.
    ''' </summary>
    Public Function BeginGetMeetingsInformation(ByVal requestFlags As UInteger, ByVal lcid As UInteger, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetMeetingsInformation", New Object() {requestFlags, lcid}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Gives the same XmlNode that the synchronous GetMeetingsInformation would return, read from
    ''' the finished call.
    ''' </summary>
    Public Function EndGetMeetingsInformation(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
        ' Pass only the IAsyncResult returned by BeginGetMeetingsInformation. EndInvoke blocks
        ' until the reply has arrived.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ' CType on an Object only casts. A Nothing in element 0 comes back as Nothing, and any
        ' other type would raise InvalidCastException, so callers check for Nothing before reading
        ' child nodes.
        Return CType(results(0), System.Xml.XmlNode)
    End Function

    ''' <summary>
    ''' The two DateTime parameters are named for UTC, but nothing here converts them. The values
    ''' are sent exactly as the caller builds them.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/meetings/SetAttendeeResponse", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/meetings/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/meetings/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Sub SetAttendeeResponse(ByVal attendeeEmail As String, ByVal recurrenceId As UInteger, ByVal uid As String, ByVal sequence As UInteger, ByVal utcDateTimeOrganizerCriticalChange As System.DateTime, ByVal utcDateTimeAttendeeCriticalChange As System.DateTime, ByVal response As AttendeeResponse)
        ' Values must stay in the order of the parameters because the serializer pairs them by
        ' position. Two swapped UInteger or DateTime values would still compile but would land in
        ' the wrong elements.
        Me.Invoke("SetAttendeeResponse", New Object() {attendeeEmail, recurrenceId, uid, sequence, utcDateTimeOrganizerCriticalChange, utcDateTimeAttendeeCriticalChange, response})
    End Sub

    ''' <summary>
    ''' Takes the same seven values as SetAttendeeResponse, in the same order, followed by the two
    ''' async arguments. When a parameter is added or moved, both argument arrays have to change
    ''' together.
    ''' </summary>
    Public Function BeginSetAttendeeResponse(ByVal attendeeEmail As String, ByVal recurrenceId As UInteger, ByVal uid As String, ByVal sequence As UInteger, ByVal utcDateTimeOrganizerCriticalChange As System.DateTime, ByVal utcDateTimeAttendeeCriticalChange As System.DateTime, ByVal response As AttendeeResponse, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("SetAttendeeResponse", New Object() {attendeeEmail, recurrenceId, uid, sequence, utcDateTimeOrganizerCriticalChange, utcDateTimeAttendeeCriticalChange, response}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Waits for the attendee update to finish and rethrows any fault it produced. There is no
    ''' result to return.
    ''' </summary>
    Public Sub EndSetAttendeeResponse(ByVal asyncResult As System.IAsyncResult)
        Me.EndInvoke(asyncResult)
    End Sub

    ''' <summary>
    ''' All five values go into the wrapped request. The Boolean cancelMeeting is written by the
    ''' serializer as true or false.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/meetings/RemoveMeeting", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/meetings/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/meetings/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Sub RemoveMeeting(ByVal recurrenceId As UInteger, ByVal uid As String, ByVal sequence As UInteger, ByVal utcDateStamp As System.DateTime, ByVal cancelMeeting As Boolean)
        ' Runs on the calling thread and blocks until the server replies or Timeout expires. A
        ' SOAP fault surfaces as a SoapException.
        Me.Invoke("RemoveMeeting", New Object() {recurrenceId, uid, sequence, utcDateStamp, cancelMeeting})
    End Sub

    ''' <summary>
    ''' Same five values and order as RemoveMeeting, with the async callback and state appended.
    ''' </summary>
    Public Function BeginRemoveMeeting(ByVal recurrenceId As UInteger, ByVal uid As String, ByVal sequence As UInteger, ByVal utcDateStamp As System.DateTime, ByVal cancelMeeting As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("RemoveMeeting", New Object() {recurrenceId, uid, sequence, utcDateStamp, cancelMeeting}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Completes BeginRemoveMeeting. Errors from the removal appear here, not when Begin is called.
    ''' </summary>
    Public Sub EndRemoveMeeting(ByVal asyncResult As System.IAsyncResult)
        Me.EndInvoke(asyncResult)
    End Sub

    ''' <summary>
    ''' Sends the same meeting fields as AddMeeting without organizerEmail, in the same relative
    ''' order, and returns no value.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/meetings/UpdateMeeting", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/meetings/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/meetings/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Sub UpdateMeeting(ByVal uid As String, ByVal sequence As UInteger, ByVal utcDateStamp As System.DateTime, ByVal title As String, ByVal location As String, ByVal utcDateStart As System.DateTime, ByVal utcDateEnd As System.DateTime, ByVal nonGregorian As Boolean)
        ' Eight values go out. title and location are strings that this method does not check, so
        ' an empty string or Nothing is passed on unchanged.
        Me.Invoke("UpdateMeeting", New Object() {uid, sequence, utcDateStamp, title, location, utcDateStart, utcDateEnd, nonGregorian})
    End Sub

    ''' <summary>
    ''' Argument list of UpdateMeeting plus callback and asyncState. The array below must keep the
    ''' synchronous order.
    ''' </summary>
    Public Function BeginUpdateMeeting(ByVal uid As String, ByVal sequence As UInteger, ByVal utcDateStamp As System.DateTime, ByVal title As String, ByVal location As String, ByVal utcDateStart As System.DateTime, ByVal utcDateEnd As System.DateTime, ByVal nonGregorian As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("UpdateMeeting", New Object() {uid, sequence, utcDateStamp, title, location, utcDateStart, utcDateEnd, nonGregorian}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Ends the asynchronous update. The result array is ignored because the operation has no
    ''' return value.
    ''' </summary>
    Public Sub EndUpdateMeeting(ByVal asyncResult As System.IAsyncResult)
        Me.EndInvoke(asyncResult)
    End Sub

    ''' <summary>
    ''' Returns the server's reply as a raw XmlNode rather than a typed object, so callers read the
    ''' outcome by walking its child elements.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/meetings/UpdateMeetingFromICal", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/meetings/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/meetings/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function UpdateMeetingFromICal(ByVal icalText As String, ByVal ignoreAttendees As Boolean) As System.Xml.XmlNode
        ' icalText goes out as one string element. The XML writer escapes characters such as < and
        ' &, so the caller does not encode the calendar text.
        Dim results() As Object = Me.Invoke("UpdateMeetingFromICal", New Object() {icalText, ignoreAttendees})
        ' Element 0 is the only entry, because neither argument is ByRef.
        Return CType(results(0), System.Xml.XmlNode)
    End Function

    Public Function BeginUpdateMeetingFromICal(ByVal icalText As String, ByVal ignoreAttendees As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' Same two arguments as the synchronous call. ignoreAttendees is a Boolean, so its value
        ' is copied when the array is built.
        Return Me.BeginInvoke("UpdateMeetingFromICal", New Object() {icalText, ignoreAttendees}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the reply node of a call started by BeginUpdateMeetingFromICal.
    ''' </summary>
    Public Function EndUpdateMeetingFromICal(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ' Same cast rule as the synchronous version: Nothing passes through, and another type
        ' raises InvalidCastException.
        Return CType(results(0), System.Xml.XmlNode)
    End Function

    ''' <summary>
    ''' The largest request in this class. Its nine positional values match UpdateMeeting with
    ''' organizerEmail added at the front.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/meetings/AddMeeting", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/meetings/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/meetings/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function AddMeeting(ByVal organizerEmail As String, ByVal uid As String, ByVal sequence As UInteger, ByVal utcDateStamp As System.DateTime, ByVal title As String, ByVal location As String, ByVal utcDateStart As System.DateTime, ByVal utcDateEnd As System.DateTime, ByVal nonGregorian As Boolean) As System.Xml.XmlNode
        ' For a call such as AddMeeting(e, u, 0, stamp, t, l, start, finish, False), the array
        ' holds nine entries in parameter order, and sequence 0 is written as the number 0. title
        ' and location are both strings, so swapping them here would compile and silently exchange
        ' the two elements.
        Dim results() As Object = Me.Invoke("AddMeeting", New Object() {organizerEmail, uid, sequence, utcDateStamp, title, location, utcDateStart, utcDateEnd, nonGregorian})
        Return CType(results(0), System.Xml.XmlNode)
    End Function

    ''' <summary>
    ''' Eleven parameters: the nine meeting values, then callback and asyncState.
    ''' </summary>
    Public Function BeginAddMeeting(ByVal organizerEmail As String, ByVal uid As String, ByVal sequence As UInteger, ByVal utcDateStamp As System.DateTime, ByVal title As String, ByVal location As String, ByVal utcDateStart As System.DateTime, ByVal utcDateEnd As System.DateTime, ByVal nonGregorian As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("AddMeeting", New Object() {organizerEmail, uid, sequence, utcDateStamp, title, location, utcDateStart, utcDateEnd, nonGregorian}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Reads the XmlNode that the server returned for the new meeting from the completed
    ''' asynchronous call.
    ''' </summary>
    Public Function EndAddMeeting(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), System.Xml.XmlNode)
    End Function

    ''' <summary>
    ''' Only two strings go out. The meeting details travel inside icalText instead of as the
    ''' separate elements that AddMeeting sends.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/meetings/AddMeetingFromICal", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/meetings/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/meetings/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function AddMeetingFromICal(ByVal organizerEmail As String, ByVal icalText As String) As System.Xml.XmlNode
        ' organizerEmail comes first, matching the parameter order of the wrapped request element.
        Dim results() As Object = Me.Invoke("AddMeetingFromICal", New Object() {organizerEmail, icalText})
        Return CType(results(0), System.Xml.XmlNode)
    End Function

    ''' <summary>
    ''' Asynchronous form of AddMeetingFromICal, with the same two strings in the same order.
    ''' </summary>
    Public Function BeginAddMeetingFromICal(ByVal organizerEmail As String, ByVal icalText As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("AddMeetingFromICal", New Object() {organizerEmail, icalText}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Completes BeginAddMeetingFromICal and casts its single result to XmlNode.
    ''' </summary>
    Public Function EndAddMeetingFromICal(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), System.Xml.XmlNode)
    End Function

    ''' <summary>
    ''' title is the only argument. This Sub returns no value, so success shows only as the absence
    ''' of an exception.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/meetings/SetWorkspaceTitle", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/meetings/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/meetings/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Sub SetWorkspaceTitle(ByVal title As String)
        ' A SOAP fault from the server surfaces here as a SoapException.
        Me.Invoke("SetWorkspaceTitle", New Object() {title})
    End Sub

    ''' <summary>
    ''' Non-blocking form. The new title is collected into the argument array before the request
    ''' starts.
    ''' </summary>
    Public Function BeginSetWorkspaceTitle(ByVal title As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("SetWorkspaceTitle", New Object() {title}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Waits for the title change and rethrows any error it raised.
    ''' </summary>
    Public Sub EndSetWorkspaceTitle(ByVal asyncResult As System.IAsyncResult)
        Me.EndInvoke(asyncResult)
    End Sub

    ''' <summary>
    ''' recurring is the single Boolean argument. The list comes back as one XmlNode that callers
    ''' walk themselves.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/meetings/GetMeetingWorkspaces", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/meetings/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/meetings/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function GetMeetingWorkspaces(ByVal recurring As Boolean) As System.Xml.XmlNode
        ' A one-element argument array, because the operation has exactly one parameter.
        Dim results() As Object = Me.Invoke("GetMeetingWorkspaces", New Object() {recurring})
        Return CType(results(0), System.Xml.XmlNode)
    End Function

    ''' <summary>
    ''' Asynchronous form, taking the same Boolean followed by callback and asyncState.
    ''' </summary>
    Public Function BeginGetMeetingWorkspaces(ByVal recurring As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetMeetingWorkspaces", New Object() {recurring}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the workspace list node from a call started by BeginGetMeetingWorkspaces.
    ''' </summary>
    Public Function EndGetMeetingWorkspaces(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), System.Xml.XmlNode)
    End Function

    ''' <summary>
    ''' Sends no arguments, so the only thing that varies between calls is the endpoint in Url, set
    ''' by the constructor.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/meetings/DeleteWorkspace", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/meetings/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/meetings/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Sub DeleteWorkspace()
        ' New Object(-1) {} is an empty array. The operation takes no parameters, and the array
        ' length must still match the signature.
        Me.Invoke("DeleteWorkspace", New Object(-1) {})
    End Sub

    ''' <summary>
    ''' The empty array is still required here, as in the synchronous call.
    ''' </summary>
    Public Function BeginDeleteWorkspace(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("DeleteWorkspace", New Object(-1) {}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Completes BeginDeleteWorkspace. Errors from the server appear here, not when Begin is
    ''' called.
    ''' </summary>
    Public Sub EndDeleteWorkspace(ByVal asyncResult As System.IAsyncResult)
        Me.EndInvoke(asyncResult)
    End Sub

    ''' <summary>
    ''' Takes four arguments. The last is a TimeZoneInf object written as nested elements, and the
    ''' others are plain values.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/meetings/CreateWorkspace", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/meetings/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/meetings/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function CreateWorkspace(ByVal title As String, ByVal templateName As String, ByVal lcid As UInteger, ByVal timeZoneInformation As TimeZoneInf) As System.Xml.XmlNode
        ' timeZoneInformation is written through TimeZoneInf, so its field names shape this part
        ' of the request.
        Dim results() As Object = Me.Invoke("CreateWorkspace", New Object() {title, templateName, lcid, timeZoneInformation})
        ' Element 0 holds the reply node for the new workspace, or Nothing if the reply carried
        ' none.
        Return CType(results(0), System.Xml.XmlNode)
    End Function

    ''' <summary>
    ''' Unlike the String and UInteger arguments, timeZoneInformation is a class instance held by
    ''' reference in the argument array. The caller leaves it unchanged until EndCreateWorkspace
    ''' returns.
    ''' </summary>
    Public Function BeginCreateWorkspace(ByVal title As String, ByVal templateName As String, ByVal lcid As UInteger, ByVal timeZoneInformation As TimeZoneInf, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("CreateWorkspace", New Object() {title, templateName, lcid, timeZoneInformation}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Returns the XmlNode for the workspace requested through BeginCreateWorkspace.
    ''' </summary>
    Public Function EndCreateWorkspace(ByVal asyncResult As System.IAsyncResult) As System.Xml.XmlNode
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), System.Xml.XmlNode)
    End Function

End Class


''' <summary>
''' Field names, their casing and their declaration order become the XML element names and order.
''' They must match the service schema, so renaming a field for style changes what is sent.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sharepoint/soap/meetings/")> _
Public Class TimeZoneInf

    ''' <summary>
    ''' A signed Integer, so it accepts negative values, unlike the UShort parts of SysTime.
    ''' </summary>
    Public bias As Integer

    ''' <summary>
    ''' Written as a nested element holding the eight SysTime parts in their declared order.
    ''' </summary>
    Public standardDate As SysTime

    ''' <summary>
    ''' Also a signed Integer, placed between the two SysTime fields. Moving it changes the element
    ''' order that is sent.
    ''' </summary>
    Public standardBias As Integer

    ''' <summary>
    ''' Another SysTime, serialized the same way as standardDate.
    ''' </summary>
    Public daylightDate As SysTime

    ''' <summary>
    ''' The last field, so it is the last child element written for TimeZoneInf.
    ''' </summary>
    Public daylightBias As Integer

End Class


''' <summary>
''' Each part is an unsigned 16-bit value from 0 to 65535, so a negative value cannot be stored
''' here.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sharepoint/soap/meetings/")> _
Public Class SysTime

    ''' <summary>
    ''' UShort holds 0 to 65535, so a four-digit year fits well within range.
    ''' </summary>
    Public year As UShort

    Public month As UShort

    ''' <summary>
    ''' Written as its own element between month and day, following the declaration order.
    ''' </summary>
    Public dayOfWeek As UShort

    Public day As UShort

    Public hour As UShort

    Public minute As UShort

    Public second As UShort

    ''' <summary>
    ''' The last SysTime element. Values up to 999 fit easily in the UShort range.
    ''' </summary>
    Public milliseconds As UShort

End Class

End Namespace
