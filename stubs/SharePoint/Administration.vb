' Stand-in for Microsoft.SharePoint.Administration (SPGlobalAdmin, virtual servers, WSS 2.0 object
' model), over the store (Store.vb): the farm's <virtualServer>s and their <site>s.
Namespace Administration

    Public Enum SPVirtualServerState
        None = 0
        Ready = 0
        Unknown = 1
        CreateAndExtend = 2
        Upgrading = 4
        Unowned = 8
        NeedsUpgrade = 16
        Provisioning = 32
        Deprovisioning = 64
        Unprovisioning = 128
    End Enum

    Public Class SPGlobalAdmin
        Implements IDisposable

        Public ReadOnly Property VirtualServers() As SPVirtualServerCollection
            Get
                Return New SPVirtualServerCollection
            End Get
        End Property

        Public ReadOnly Property ServerLanguage() As SPLanguage
            Get
                ' ServerLanguage always gives locale 1033 here, whatever the store holds. The real
                ' SPGlobalAdmin reports the language the server was installed with.
                Return New SPLanguage(1033)
            End Get
        End Property

        Public ReadOnly Property Version() As Version
            Get
                Return New Version(Store.Farm.@version)
            End Get
        End Property

        Public ReadOnly Property AdminPortIISInstanceId() As Integer
            Get
                Return CInt(Val(Store.Farm.@adminIISInstanceId))
            End Get
        End Property

        Public ReadOnly Property ConfigDatabaseServer() As String
            Get
                Return Store.Farm.@configDatabaseServer
            End Get
        End Property

        Public Function OpenVirtualServer(ByVal Url As Uri) As SPVirtualServer
            Dim Vs As XElement = Store.FindVirtualServer(Url)
            If Vs Is Nothing Then Throw New SPException("The virtual server " & Url.ToString & " is not extended.")
            Return New SPVirtualServer(Vs.@id)
        End Function

        ''' <summary>
        ''' Close and Dispose do nothing in this stub. The real SPGlobalAdmin frees the resources it
        ''' holds when these are called.
        ''' </summary>
        Public Sub Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

    Public Class SPVirtualServerCollection
        Implements IEnumerable

        Public ReadOnly Property Count() As Integer
            Get
                Return Store.Farm.Elements("virtualServer").Count()
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Store.Farm.Elements("virtualServer").Select(Function(V) New SPVirtualServer(V.@id)).ToList().GetEnumerator()
        End Function

    End Class

    Public Class SPVirtualServer

        Private m_Id As String

        Friend Sub New(ByVal Id As String)
            m_Id = Id
        End Sub

        Private ReadOnly Property E() As XElement
            Get
                Return Store.Find("virtualServer", m_Id)
            End Get
        End Property

        Public ReadOnly Property VirtualServerId() As Guid
            Get
                Return New Guid(m_Id)
            End Get
        End Property

        Public ReadOnly Property IISInstanceId() As Integer
            Get
                Return CInt(E.@iisInstanceId)
            End Get
        End Property

        Public ReadOnly Property Url() As Uri
            Get
                Return New Uri(E.@url)
            End Get
        End Property

        Public ReadOnly Property Port() As Integer
            Get
                Return Url.Port
            End Get
        End Property

        Public ReadOnly Property Description() As String
            Get
                Return E.@description
            End Get
        End Property

        Public ReadOnly Property State() As SPVirtualServerState
            Get
                Return [Enum].Parse(GetType(SPVirtualServerState), E.@state)
            End Get
        End Property

        Public ReadOnly Property Sites() As SPSiteCollection
            Get
                Return New SPSiteCollection(m_Id)
            End Get
        End Property

    End Class

    Public Class SPSiteCollection
        Implements IEnumerable

        Private m_Id As String

        Friend Sub New(ByVal VirtualServerId As String)
            m_Id = VirtualServerId
        End Sub

        Private Function Urls() As List(Of String)
            Dim Vs As XElement = Store.Find("virtualServer", m_Id)
            Return Vs.Elements("site").Select(Function(S) Vs.@url.TrimEnd("/"c) & S.@url).ToList()
        End Function

        Public ReadOnly Property Count() As Integer
            Get
                Return Urls().Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Urls().Select(Function(U) New SPSite(U)).ToList().GetEnumerator()
        End Function

    End Class

End Namespace
