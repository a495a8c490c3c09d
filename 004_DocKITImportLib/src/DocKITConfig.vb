Imports System.IO
Imports System.Security.Cryptography
''' <summary>
''' DES-encrypts a config database and keeps a plain working copy alongside it, so several tasks can
''' share an upload limit. The constructor decrypts and reads the limit, registers a running task
''' and sets up the working copy. Add counts each item, and Save writes the task's final total back
''' into the encrypted file.
''' </summary>
Public Class DocKITConfig
    Private Const mcstrKeyPassword As String = "<KEY_PASSWORD>"
    Private Const mcstrIVPassword As String = "<IV_PASSWORD>"
    Private mbyKey As Byte()
    Private mbyInitializationVector As Byte()

    ''' <summary>
    ''' Builds the 8-byte key or IV that DES needs from the first eight characters. Each character
    ''' becomes one byte through Asc. For example "abc" becomes "abc" plus five spaces, giving bytes
    ''' 97, 98, 99, 32, 32, 32, 32, 32. Characters after the eighth are ignored.
    ''' </summary>
    Private Function GetKeyByteArray(ByVal sPassword As String) As Byte()
        Dim ByteArray(7) As Byte
        Dim i As Int32
        '   Need 8 bytes for key

        '   This makes sure we do not exceed
        '   the key size but at the same time
        '   add an additional defense by padding
        '   the key with spaces.
        sPassword = sPassword.PadRight(8)
        For i = 0 To 7
            ByteArray(i) = Asc(Mid(sPassword, (i + 1), 1))
        Next i
        Return ByteArray
    End Function
    ''' <summary>
    ''' In encrypt mode the plain sTempFile is read and the encrypted file is written. In decrypt
    ''' mode the two files swap roles. The CryptoStream always wraps the output stream in write
    ''' mode, so data is transformed as it is written.
    ''' </summary>
    Private Sub EncryptOrDecryptFile(ByVal sTempFile As String, ByVal Direction As CryptoAction)
        '   This function encrypts/decrypts a file
        '   through the use of FileStream Objects to both
        '   read the source file and write the target file. It first
        '   reads in the file supplied in sInFile by reading bytes
        '   into a FileStream object from a CryptoStream Object, then
        '   writes the bytes directly out to disk.
        On Error GoTo ErrorHandler
        Dim btBuffer(4096) As Byte
        Dim fsInput As FileStream
        Dim fsOutput As FileStream
        Dim cryStream As CryptoStream
        Dim IntBytesRead As Integer
        Dim dblBytesWritten As Long = 0
        Dim desprovider As DESCryptoServiceProvider
        desprovider = New DESCryptoServiceProvider
        ' While the streams are opened, errors set Err instead of jumping to the handler. This
        ' lets the loops below check Err.Number and retry until both files open.
        On Error Resume Next
        Select Case Direction
            Case CryptoAction.actionEncrypt
                Do
                    Err.Clear()
                    fsInput = New FileStream(sTempFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    If Err.Number = 0 Then
                        fsOutput = New FileStream(mstrEncryptedFileName, FileMode.OpenOrCreate, FileAccess.Write)
                        If Err.Number <> 0 Then
                            ' Closes the input if the output cannot be opened, so the next attempt
                            ' does not hold an extra handle on the file.
                            fsInput.Close()
                        Else
                            Exit Do
                        End If
                    End If
                Loop
                cryStream = New CryptoStream(fsOutput, _
                    desprovider.CreateEncryptor(mbyKey, mbyInitializationVector), _
                    CryptoStreamMode.Write)
            Case CryptoAction.actionDecrypt
                Do
                    Err.Clear()
                    fsInput = New FileStream(mstrEncryptedFileName, FileMode.Open, FileAccess.Read)
                    If Err.Number = 0 Then
                        fsOutput = New FileStream(sTempFile, FileMode.OpenOrCreate, FileAccess.Write, FileShare.ReadWrite)
                        If Err.Number <> 0 Then
                            fsInput.Close()
                        Else
                            Exit Do
                        End If
                    End If
                Loop
                cryStream = New CryptoStream(fsOutput, _
                    desprovider.CreateDecryptor(mbyKey, mbyInitializationVector), _
                    CryptoStreamMode.Write)
        End Select
        On Error GoTo ErrorHandler
        Dim dblLen As Long
        dblLen = fsInput.Length
        ' OpenOrCreate does not truncate the file. Without this line, a shorter new output would
        ' leave old trailing bytes after it.
        fsOutput.SetLength(0)
        ' Copies in 4096-byte chunks until the input length is reached. For example, a 10000-byte
        ' file is copied as 4096, 4096 and 1808 bytes.
        While dblBytesWritten < dblLen
            IntBytesRead = fsInput.Read(btBuffer, 0, 4096)
            cryStream.Write(btBuffer, 0, IntBytesRead)
            dblBytesWritten += IntBytesRead
        End While
        ' Closing the CryptoStream first writes the final padded block. The output file is closed
        ' only after that.
        cryStream.Close()
        fsInput.Close()
        fsOutput.Close()
        Exit Sub
ErrorHandler:
        MsgBox(Err.Description, , Direction.ToString)
    End Sub

    ''' <summary>
    ''' Decrypts the encrypted file into a new temp file and returns its path through the ByRef
    ''' argument. The caller must delete that file.
    ''' </summary>
    Private Function Decrypt(ByRef strTempFile As String) As Boolean
        If File.Exists(mstrEncryptedFileName) = False Then Return False
        strTempFile = Path.GetTempFileName
        EncryptOrDecryptFile(strTempFile, CryptoAction.actionDecrypt)
        If File.Exists(strTempFile) = False Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Re-encrypts the temp file over the encrypted file and then deletes the temp file.
    ''' </summary>
    Private Function Encrypt(ByVal strTempFile As String) As Boolean
        On Error GoTo ErrorHandler
        EncryptOrDecryptFile(strTempFile, CryptoAction.actionEncrypt)
        File.Delete(strTempFile)
        Return True
ErrorHandler:
        Return False
    End Function

    ''' <summary>
    ''' Sets mintMaxCount to -1 first, so CanAdd stays False unless the encrypted config is read.
    ''' The master file gives the limit and the total uploaded so far. The working copy is created
    ''' if it is missing. It is replaced by a fresh decrypt if its total is lower than the master's.
    ''' The task is then registered through CreateTask.
    ''' </summary>
    Private Sub Init()
        Dim rs As Object
        Dim cnn As Object
        Dim tempCount As Integer
        Dim strTempMDBFile As String
        On Error Resume Next
        mintMaxCount = -1
        mintCurrCount = 0
        mintCount = 0
        If File.Exists(mstrEncryptedFileName) = False Then Exit Sub
        If Decrypt(strTempMDBFile) = True Then
            cnn = OpenConnection(strTempMDBFile)
            rs = OpenRecordSet("Select * from tblConfig", cnn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, False)
            mintMaxCount = rs("MaxCount").Value
            rs.Close()
            rs = OpenRecordSet("Select Sum(UploadedItems) from tblUploadDetails", cnn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, False)
            mintCurrCount = rs(0).Value
            cnn.Close()
            rs = Nothing
            cnn = Nothing
            ' The decrypted temp copy has been read, so it is removed here. Only the encrypted
            ' file and the working copy remain.
            File.Delete(strTempMDBFile)
            If File.Exists(mstrMDBFile) = False Then
                EncryptOrDecryptFile(mstrMDBFile, CryptoAction.actionDecrypt)
            End If
            ' GetCurrentCount returns Int32.MaxValue when the working copy is missing. In that
            ' case the comparison below does not trigger a re-decrypt.
            tempCount = GetCurrentCount()
            If tempCount < mintCurrCount Then
                On Error Resume Next
                Do While File.Exists(mstrMDBFile) = True
                    File.Delete(mstrMDBFile)
                Loop
                EncryptOrDecryptFile(mstrMDBFile, CryptoAction.actionDecrypt)
            End If
            CreateTask()
        End If
    End Sub
    ''' <summary>
    ''' Copies the master limit into the working copy. It then adds a row for this task with
    ''' IsRunning True, keyed by task name and start time.
    ''' </summary>
    Private Sub CreateTask()
        Dim rs As Object
        Dim cnn As Object
        On Error Resume Next
        If File.Exists(mstrMDBFile) = False Then Exit Sub
        ' Retries until OpenConnection returns an object. With Resume Next active, a failed open
        ' leaves cnn as Nothing.
        Do While IsNothing(cnn) = True
            cnn = OpenConnection(mstrMDBFile)
        Loop
        cnn.Execute("Update tblConfig set MaxCount=" & mintMaxCount)
        rs = OpenRecordSet("Select * from tblUploadDetails Where 1=2", cnn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, False)
        rs.AddNew()
        rs("TaskName").Value = mstrTaskName
        rs("StartTime").Value = mstrDate
        rs("UploadedItems").Value = mintCount
        rs("IsRunning").Value = True
        rs.Update()
        rs.Close()
        cnn.Close()
        rs = Nothing
        cnn = Nothing
    End Sub
    ''' <summary>
    ''' Sums UploadedItems over every task row in the working copy. It returns Int32.MaxValue if the
    ''' working copy does not exist.
    ''' </summary>
    Private Function GetCurrentCount() As Integer
        Dim rs As Object
        Dim cnn As Object
        Dim intCount As Integer
        On Error Resume Next
        If File.Exists(mstrMDBFile) = False Then Return Int32.MaxValue
        Do While IsNothing(cnn) = True
            cnn = OpenConnection(mstrMDBFile)
        Loop
        rs = OpenRecordSet("Select Sum(UploadedItems) from tblUploadDetails", cnn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, False)
        intCount = rs(0).Value
        rs.Close()
        cnn.Close()
        rs = Nothing
        cnn = Nothing
        Return intCount
    End Function
    ''' <summary>
    ''' Finds this task's row by name and start time and adds one to its UploadedItems. It returns
    ''' that task's own new total, not the sum across tasks.
    ''' </summary>
    Private Function AddFile() As Integer
        Dim rs As Object
        Dim cnn As Object
        Dim intCount As Integer
        On Error Resume Next
        If File.Exists(mstrMDBFile) = False Then Return Int32.MaxValue
        Do While IsNothing(cnn) = True
            cnn = OpenConnection(mstrMDBFile)
        Loop
        rs = OpenRecordSet("Select * from tblUploadDetails Where TaskName=" & Quotes(mstrTaskName) & " And StartTime=#" & mstrDate & "#", cnn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, False)
        intCount = rs("UploadedItems").Value + 1
        rs("UploadedItems").Value = intCount
        rs.Update()
        rs.Close()
        cnn.Close()
        rs = Nothing
        cnn = Nothing
        Return intCount
    End Function

    Public Sub New(ByVal EncryptedFileName As String, ByVal TempMDBFile As String, ByVal TaskName As String)
        ' The same string is written to StartTime and later matched in the #...# date criteria.
        ' Its format therefore has to round-trip through the database.
        mstrDate = Now.ToString("MM-dd-yyyy hh:mm:ss")
        mstrTaskName = TaskName
        mstrMDBFile = TempMDBFile
        ' The key and IV must be set before Init, because Init already decrypts files.
        mbyKey = GetKeyByteArray(mcstrKeyPassword)
        mbyInitializationVector = GetKeyByteArray(mcstrIVPassword)
        mstrEncryptedFileName = EncryptedFileName
        Init()
    End Sub
    Public ReadOnly Property CanAdd() As Boolean
        Get
            ' With mintMaxCount at -1 this is False for any non-negative count. Otherwise one more
            ' item is allowed while the total stays within MaxCount.
            CanAdd = (mintMaxCount >= CurrentCount() + 1)
        End Get
    End Property
    Public ReadOnly Property StartTime() As String
        Get
            StartTime = mstrDate
        End Get
    End Property
    ''' <summary>
    ''' Keeps the larger of the cached total and the working copy's current sum. Because of this, a
    ''' lower value from Add is raised again on the next call.
    ''' </summary>
    Public Function CurrentCount() As Integer
        Dim value As Object
        value = GetCurrentCount()
        If mintCurrCount < value Then mintCurrCount = value
        CurrentCount = mintCurrCount
    End Function
    Public Function Add() As Boolean
        ' AddFile updates the working copy. mintCount separately tracks items added by this
        ' instance only.
        mintCurrCount = AddFile()
        mintCount = mintCount + 1
    End Function
    Public ReadOnly Property Max() As Integer
        Get
            Max = mintMaxCount
        End Get
    End Property
    Public ReadOnly Property Count() As Integer
        Get
            Count = mintCount
        End Get
    End Property
    ''' <summary>
    ''' A .tmp file next to the encrypted file is held open during the update and deleted at the
    ''' end. The master copy then gets a finished row for this task and, if needed, a higher
    ''' CurrCount. In the working copy this task's row is marked finished. The working copy is
    ''' deleted once no task is still running.
    ''' </summary>
    Public Sub Save()
        Dim objTempStream As StreamWriter
        Dim rs As Object
        Dim cnn As Object
        Dim strTempMDBFile As String
        Dim blnDelete As Boolean
        On Error Resume Next

        ' do {} until in order to avoid 
        ' samba multithreading problems

        'do until
        Do
            Err.Clear()
            objTempStream = File.CreateText(mstrEncryptedFileName & ".tmp")
            If Err.Number <> 0 Then Exit Do
        Loop

        If Decrypt(strTempMDBFile) = True Then
            cnn = OpenConnection(strTempMDBFile)
            rs = OpenRecordSet("Select * from tblUploadDetails Where 1=2", cnn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, False)
            ' Called for its side effect of refreshing mintCurrCount before CurrCount is compared
            ' below.
            CurrentCount()
            rs.AddNew()
            rs("TaskName").Value = mstrTaskName
            rs("StartTime").Value = mstrDate
            rs("UploadedItems").Value = mintCount
            rs("IsRunning").Value = False
            rs.Update()
            rs.Close()
            'update CurrCount
            rs = OpenRecordSet("Select * from tblConfig", cnn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, False)
            ' CurrCount in the master is only ever raised here, never lowered.
            If rs("CurrCount").Value < mintCurrCount Then
                rs("CurrCount").Value = mintCurrCount
                rs.Update()
            End If
            rs.Close()
            rs = Nothing
            cnn.Close()
            cnn = Nothing

            ' Must run after the connection is closed, because Encrypt reads and then deletes the
            ' temp database.
            Call Encrypt(strTempMDBFile)
            'update the main file
            cnn = OpenConnection(mstrMDBFile)
            rs = OpenRecordSet("Select * from tblUploadDetails Where TaskName=" & Quotes(mstrTaskName) & " And StartTime=#" & mstrDate & "#", cnn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, False)
            rs("IsRunning").Value = False
            rs.Update()
            rs.Close()
            rs = OpenRecordSet("Select Count(*) from tblUploadDetails Where IsRunning", cnn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic, False)
            ' A count of zero means every registered task has saved, so no task still needs the
            ' working copy.
            blnDelete = (rs(0).Value = 0)
            rs.Close()
            rs = Nothing
            cnn.Close()
            cnn = Nothing
            If blnDelete = True Then
                File.Delete(mstrMDBFile)
            End If
        End If

        objTempStream.Close()
        objTempStream = Nothing
        'loop until
        Do While File.Exists(mstrEncryptedFileName & ".tmp")
            File.Delete(mstrEncryptedFileName & ".tmp")
        Loop

    End Sub
    Private mstrTaskName As String
    Private mstrDate As String
    Private mstrEncryptedFileName As String
    Private mstrMDBFile As String
    ''' <summary>
    ''' Upload limit read from tblConfig, or -1 when it was not read.
    ''' </summary>
    Private mintMaxCount As Integer
    ''' <summary>
    ''' Highest total known across all tasks.
    ''' </summary>
    Private mintCurrCount As Integer
    ''' <summary>
    ''' Number of items added through this instance.
    ''' </summary>
    Private mintCount As Integer
End Class
