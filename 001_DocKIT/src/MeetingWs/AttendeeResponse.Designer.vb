Option Strict Off
Option Explicit On
Namespace MeetingWs
<System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/sharepoint/soap/meetings/")> _
Public Enum AttendeeResponse

    responseAccepted

    responseTentative

    responseDeclined
End Enum
End Namespace
