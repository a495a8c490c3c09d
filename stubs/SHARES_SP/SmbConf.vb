' Stand-in for the network part of the SHARES_SP component (Shares_SP.dll): the domain, the
' servers and the shares of this machine. Linux has no Windows network; the shares are those
' Samba publishes in /etc/samba/smb.conf (its workgroup is the domain). Without that file the
' domain holds this host alone, with no shares. LocalPath turns a path of the code ("\" as
' separator, "\\server\share\..." for a share of this host) into a path of this machine; the
' FileSystemObject stand-in uses it too.
Public Module SmbConf

    Public ConfFile As String = "/etc/samba/smb.conf"

    ' Sections of smb.conf by name (lower case), each a table of its settings (lower-case keys).
    Public Function Sections() As Dictionary(Of String, Dictionary(Of String, String))
        Dim LSecs As New Dictionary(Of String, Dictionary(Of String, String))
        Dim LCur As Dictionary(Of String, String) = Nothing
        If Not IO.File.Exists(ConfFile) Then Return LSecs
        For Each LLine As String In IO.File.ReadAllLines(ConfFile)
            LLine = LLine.Trim()
            If LLine = "" OrElse LLine.StartsWith("#") OrElse LLine.StartsWith(";") Then Continue For
            If LLine.StartsWith("[") And LLine.EndsWith("]") Then
                LCur = New Dictionary(Of String, String)
                LSecs(LLine.Substring(1, LLine.Length - 2).Trim().ToLower()) = LCur
            ElseIf LLine.Contains("=") And Not IsNothing(LCur) Then
                LCur(LLine.Substring(0, LLine.IndexOf("=")).Trim().ToLower()) = LLine.Substring(LLine.IndexOf("=") + 1).Trim()
            End If
        Next
        Return LSecs
    End Function

    Public Function Setting(ByVal ASec As Dictionary(Of String, String), ByVal AKey As String, ByVal ADefault As String) As String
        If Not IsNothing(ASec) AndAlso ASec.ContainsKey(AKey) Then Return ASec(AKey)
        Return ADefault
    End Function

    Public Function Domain() As String
        Dim LSecs = Sections()
        Return Setting(If(LSecs.ContainsKey("global"), LSecs("global"), Nothing), "workgroup", Environment.UserDomainName).ToUpper()
    End Function

    Public Function IsThisHost(ByVal AServer As String) As Boolean
        Dim LSecs = Sections()
        Dim LNames As New List(Of String)(New String() {Environment.MachineName, "localhost", "127.0.0.1", Net.Dns.GetHostName()})
        LNames.Add(Setting(If(LSecs.ContainsKey("global"), LSecs("global"), Nothing), "netbios name", Environment.MachineName))
        Return LNames.Exists(Function(n) String.Equals(n, AServer.Trim(), StringComparison.OrdinalIgnoreCase))
    End Function

    ' The disk shares of this host: a section with a path that is not a printer.
    Public Function DiskShares() As Dictionary(Of String, Dictionary(Of String, String))
        Dim LShares As New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)
        For Each LSec In Sections()
            If LSec.Key <> "global" And Setting(LSec.Value, "path", "") <> "" And _
               Not YesNo(Setting(LSec.Value, "printable", Setting(LSec.Value, "print ok", "no"))) Then
                LShares(LSec.Key) = LSec.Value
            End If
        Next
        Return LShares
    End Function

    Public Function YesNo(ByVal AValue As String) As Boolean
        Return Array.IndexOf(New String() {"yes", "true", "1"}, AValue.Trim().ToLower()) >= 0
    End Function

    ' "\\server\share\a\b" of this host gives "<share path>/a/b"; any other path only has its
    ' "\" turned into "/". A share that this host does not publish gives Nothing.
    Public Function LocalPath(ByVal APath As String) As String
        If Not APath.StartsWith("\\") Then Return APath.Replace("\", "/")
        Dim LParts() As String = APath.Substring(2).Split(New Char() {"\"c}, 3)
        If LParts.Length < 2 OrElse Not IsThisHost(LParts(0)) Then Return Nothing
        Dim LShares = DiskShares()
        If Not LShares.ContainsKey(LParts(1)) Then Return Nothing
        Return IO.Path.Combine(Setting(LShares(LParts(1)), "path", ""), If(LParts.Length > 2, LParts(2).Replace("\", "/"), ""))
    End Function

End Module
