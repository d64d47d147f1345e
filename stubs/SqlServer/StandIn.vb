' SQL Server の代役 (stand-in)。本物の SQL Server が無い所で、フォームが使う分だけを TDS で答える:
' PRELOGIN (暗号化なし)、AdventureWorks への SQL ログイン、CLR 関数を呼ぶ SELECT dbo.NAME(INTEGER) のみ。
' 起動: mono SqlServer.exe LOGIN PASSWORD ASSEMBLY.dll

''' <summary>
''' 127.0.0.1:1433 で待ち受ける SQL Server の代役
''' </summary>
Public Module StandIn

#Region "メンバ変数"
    Private loginName As String
    Private loginPassword As String
    ''' <summary>
    ''' CREATE ASSEMBLY で登録したことにする CLR アセンブリ
    ''' </summary>
    Private clrAssembly As Assembly
    ''' <summary>
    ''' LOGINACK のプログラム名とエラーのサーバー名
    ''' </summary>
    Const ServerName As String = "SqlServer"
#End Region

#Region "起動"

    Sub Main(ByVal args() As String)
        Start(args(0), args(1), args(2))
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' 待ち受けを始め、接続ごとにスレッドで応答する。Stop で止める
    ''' </summary>
    Public Function Start(ByVal user As String, ByVal pass As String, ByVal assemblyPath As String) As TcpListener
        loginName = user
        loginPassword = pass
        clrAssembly = Assembly.LoadFrom(assemblyPath)
        Dim listener As New TcpListener(IPAddress.Loopback, 1433)
        listener.Start()
        Dim acceptThread As New Thread(
            Sub()
                Try
                    Do
                        Dim client As TcpClient = listener.AcceptTcpClient()
                        Dim serveThread As New Thread(Sub() Serve(client))
                        serveThread.IsBackground = True
                        serveThread.Start()
                    Loop
                Catch ex As Exception
                    ' Stop された
                End Try
            End Sub)
        acceptThread.IsBackground = True
        acceptThread.Start()
        Return listener
    End Function

#End Region

#Region "TDS"

    ''' <summary>
    ''' 1 接続分のメッセージに応答する
    ''' </summary>
    Private Sub Serve(ByVal client As TcpClient)
        Dim stream As NetworkStream = client.GetStream()
        Dim type As Byte
        Try
            Dim data As Byte() = ReadMessage(stream, type)
            Do While data IsNot Nothing
                Dim reply As New MemoryStream
                Dim w As New BinaryWriter(reply)
                Select Case type
                    Case &H12 ' PRELOGIN: VERSION と ENCRYPTION (2 = 暗号化なし)
                        w.Write(New Byte() {0, 0, 11, 0, 6, 1, 0, 17, 0, 1, &HFF, 10, 0, 0, 0, 0, 0, 2})
                    Case &H10
                        Login(w, data)
                    Case &H1
                        Batch(w, data)
                End Select
                Dim length As Long = reply.Length + 8
                ' The whole reply goes out as one packet marked end of message, whatever its size,
                ' whereas real SQL Server splits long replies into packets of the negotiated
                ' packet size.
                stream.Write(New Byte() {4, 1, CByte(length >> 8), CByte(length And &HFF), 0, 0, 1, 0}, 0, 8)
                reply.WriteTo(stream)
                data = ReadMessage(stream, type)
            Loop
        Catch ex As Exception
            ' 切断された、または応答できなかった: 接続を閉じる
        Finally
            client.Close()
        End Try
    End Sub

    ''' <summary>
    ''' パケットを最後のものまで読み、データをつなげて返す。切断されたら Nothing
    ''' </summary>
    Private Function ReadMessage(ByVal stream As Stream, ByRef type As Byte) As Byte()
        Dim message As New MemoryStream
        Dim header(7) As Byte
        Do
            If Not ReadFully(stream, header) Then Return Nothing
            type = header(0)
            Dim body(header(2) * 256 + header(3) - 9) As Byte
            If Not ReadFully(stream, body) Then Return Nothing
            message.Write(body, 0, body.Length)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray()
    End Function

    Private Function ReadFully(ByVal stream As Stream, ByVal buffer() As Byte) As Boolean
        Dim count As Integer = 0
        Do While count < buffer.Length
            Dim read As Integer = stream.Read(buffer, count, buffer.Length - count)
            If read = 0 Then Return False
            count += read
        Loop
        Return True
    End Function

    ''' <summary>
    ''' LOGIN7: ログインとパスワード、データベース AdventureWorks を確かめる
    ''' </summary>
    Private Sub Login(ByVal w As BinaryWriter, ByVal data() As Byte)
        Dim user As String = Field(data, 40, False)
        Dim database As String = Field(data, 68, False)
        If user <> loginName OrElse Field(data, 44, True) <> loginPassword Then
            WriteError(w, 18456, 14, "Login failed for user '" & user & "'.")
        ElseIf Not String.Equals(database, "AdventureWorks", StringComparison.OrdinalIgnoreCase) Then
            WriteError(w, 4060, 11, "Cannot open database """ & database & """ requested by the login. The login failed.")
        Else
            ' ENVCHANGE (データベース)
            w.Write(CByte(&HE3))
            w.Write(CUShort(3 + database.Length * 2))
            w.Write(CByte(1))
            WriteBVarChar(w, database)
            WriteBVarChar(w, "")
            ' LOGINACK
            w.Write(CByte(&HAD))
            w.Write(CUShort(10 + ServerName.Length * 2))
            w.Write(New Byte() {1, &H74, 0, 0, 4})
            WriteBVarChar(w, ServerName)
            w.Write(New Byte() {10, 0, 0, 0})
            WriteDone(w, 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' LOGIN7 の文字列 (offset, 文字数)。パスワードはプロトコルのスクランブルを戻す
    ''' </summary>
    Private Function Field(ByVal data() As Byte, ByVal position As Integer, ByVal scrambled As Boolean) As String
        Dim bytes(BitConverter.ToUInt16(data, position + 2) * 2 - 1) As Byte
        Array.Copy(data, BitConverter.ToUInt16(data, position), bytes, 0, bytes.Length)
        If scrambled Then
            For i As Integer = 0 To bytes.Length - 1
                Dim b As Integer = bytes(i) Xor &HA5
                bytes(i) = CByte(((b << 4) Or (b >> 4)) And &HFF)
            Next i
        End If
        Return Encoding.Unicode.GetString(bytes)
    End Function

    ''' <summary>
    ''' SQL バッチ: SELECT dbo.NAME(INTEGER) で CLR 関数を呼び、BIT 1 列 1 行で返す
    ''' </summary>
    Private Sub Batch(ByVal w As BinaryWriter, ByVal data() As Byte)
        Dim headers As Integer = BitConverter.ToInt32(data, 0)
        Dim sql As String = Encoding.Unicode.GetString(data, headers, data.Length - headers)
        Dim m As Match = Regex.Match(sql, "^\s*SELECT\s+dbo\.(\w+)\s*\(\s*(-?\d+)\s*\)\s*;?\s*$", RegexOptions.IgnoreCase)
        If Not m.Success Then
            WriteError(w, 102, 15, "Incorrect syntax near '" & sql.Trim() & "'.")
            Return
        End If
        ' 関数名は SQL と同じく大文字小文字を区別しない
        Dim name As String = m.Groups(1).Value
        ' Any public shared method carrying SqlFunction in the loaded assembly answers to dbo.NAME
        ' under its own method name, with no CREATE FUNCTION needed; real SQL Server only calls
        ' CLR functions made with CREATE FUNCTION ... EXTERNAL NAME, under the name given there.
        Dim method As MethodInfo = (From t In clrAssembly.GetTypes()
                                    From mi In t.GetMethods(BindingFlags.Public Or BindingFlags.Static)
                                    Where String.Equals(mi.Name, name, StringComparison.OrdinalIgnoreCase) AndAlso
                                        mi.IsDefined(GetType(Microsoft.SqlServer.Server.SqlFunctionAttribute), False)
                                    Select mi).FirstOrDefault()
        If method Is Nothing Then
            WriteError(w, 4121, 16, "Cannot find either column ""dbo"" or the user-defined function or aggregate ""dbo." & name & """, or the name is ambiguous.")
            Return
        End If
        ' If this throws, whether in the CLR function or in CInt on a literal outside the Integer
        ' range, the catch in Serve closes the connection with no reply, whereas real SQL Server
        ' sends an error message and keeps the session.
        Dim result As Boolean = CBool(method.Invoke(Nothing, New Object() {CInt(m.Groups(2).Value)}))
        ' COLMETADATA: 1 列、ユーザー型 0、フラグ 0、BIT、名前なし
        w.Write(New Byte() {&H81, 1, 0, 0, 0, 0, 0, 0, 0, &H32, 0})
        ' ROW
        w.Write(CByte(&HD1))
        w.Write(result)
        WriteDone(w, &H10, 1)
    End Sub

    ''' <summary>
    ''' ERROR に続けて DONE (エラー)。クライアントは SqlException を投げる
    ''' </summary>
    Private Sub WriteError(ByVal w As BinaryWriter, ByVal number As Integer, ByVal severity As Byte, ByVal message As String)
        w.Write(CByte(&HAA))
        w.Write(CUShort(14 + (message.Length + ServerName.Length) * 2))
        w.Write(number)
        w.Write(CByte(1))
        w.Write(severity)
        w.Write(CUShort(message.Length))
        w.Write(Encoding.Unicode.GetBytes(message))
        WriteBVarChar(w, ServerName)
        WriteBVarChar(w, "")
        w.Write(1)
        WriteDone(w, 2, 0)
    End Sub

    Private Sub WriteBVarChar(ByVal w As BinaryWriter, ByVal text As String)
        w.Write(CByte(text.Length))
        w.Write(Encoding.Unicode.GetBytes(text))
    End Sub

    Private Sub WriteDone(ByVal w As BinaryWriter, ByVal status As UShort, ByVal rowCount As Long)
        w.Write(CByte(&HFD))
        w.Write(status)
        w.Write(CUShort(0))
        w.Write(rowCount)
    End Sub

#End Region

End Module
