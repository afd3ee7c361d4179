' Stands in for Microsoft SQL Server: one client connection speaking TDS 7.4 (pre-login without
' encryption, LOGIN7 with SQL authentication, SQL batches, RPC, transaction requests, attention).
Imports System.Net.Sockets

Public Class TdsSession
    Implements IResults

    Private Const PacketSize As Integer = 8000
    Private ReadOnly m_client As TcpClient
    Private ReadOnly m_stream As NetworkStream
    Private ReadOnly m_instance As Instance
    Private m_session As Session
    Private m_out As New MemoryStream
    Private m_w As New BinaryWriter(m_out, Encoding.Unicode)
    Private m_spid As Integer

    Public Sub New(ByVal objInstance As Instance, ByVal objClient As TcpClient)
        m_instance = objInstance
        m_client = objClient
        m_client.NoDelay = True
        m_stream = objClient.GetStream()
    End Sub

    Public Sub Run()
        Try
            Do
                Dim bytType As Byte, bytStatus As Byte
                Dim body = ReadMessage(bytType, bytStatus)
                If body Is Nothing Then Exit Do
                Select Case bytType
                    Case &H12 : PreLogin()
                    Case &H10 : If Not Login(body) Then Exit Do
                    Case 1, 3, 14
                        If m_session Is Nothing Then Exit Do
                        If (bytStatus And 8) <> 0 Then m_session.Reset()
                        Request(bytType, body)
                    Case 6 : DoneToken(&HFD, &H20, 0) : Send(True)
                End Select
            Loop
        Catch ex As IOException
        Catch ex As ObjectDisposedException
        Catch ex As Exception
            Program.Log(m_instance, ex.ToString())
        Finally
            If m_session IsNot Nothing Then m_session.Dispose()
            m_client.Close()
            m_ended.Set()
        End Try
    End Sub

    Private ReadOnly m_ended As New Threading.ManualResetEventSlim

#Region "Packets"
    Private Function ReadExact(ByVal intCount As Integer) As Byte()
        Dim buf(intCount - 1) As Byte, intRead As Integer
        While intRead < intCount
            Dim n = m_stream.Read(buf, intRead, intCount - intRead)
            If n <= 0 Then Return Nothing
            intRead += n
        End While
        Return buf
    End Function

    Private Function ReadMessage(ByRef bytType As Byte, ByRef bytStatus As Byte) As Byte()
        Dim ms As New MemoryStream
        Do
            Dim hdr = ReadExact(8)
            If hdr Is Nothing Then Return Nothing
            bytType = hdr(0) : bytStatus = hdr(1)
            Dim intLen = hdr(2) * 256 + hdr(3)
            Dim data = ReadExact(intLen - 8)
            If data Is Nothing Then Return Nothing
            ms.Write(data, 0, data.Length)
            If (hdr(1) And 1) <> 0 OrElse bytType = 6 Then Exit Do
        Loop
        Return ms.ToArray()
    End Function

    ''' <summary>Sends what is buffered as packets; the last carries end-of-message when bolFinal.</summary>
    Private Sub Send(ByVal bolFinal As Boolean)
        Dim data = m_out.ToArray()
        m_out.SetLength(0)
        Dim intPos As Integer, bytId As Byte = 1
        Do
            Dim n = Math.Min(PacketSize - 8, data.Length - intPos)
            Dim bolLast = intPos + n >= data.Length
            Dim pkt(n + 7) As Byte
            pkt(0) = 4
            pkt(1) = CByte(If(bolLast AndAlso bolFinal, 1, 0))
            pkt(2) = CByte((n + 8) >> 8) : pkt(3) = CByte((n + 8) And 255)
            pkt(4) = CByte(m_spid >> 8) : pkt(5) = CByte(m_spid And 255)
            pkt(6) = bytId : bytId = CByte((bytId + 1) And 255)
            Array.Copy(data, intPos, pkt, 8, n)
            m_stream.Write(pkt, 0, pkt.Length)
            intPos += n
            If bolLast Then Exit Do
        Loop
    End Sub
#End Region

#Region "Login"
    Private Sub PreLogin()
        ' VERSION, ENCRYPTION (not supported), INSTOPT, MARS, terminator
        Dim opts = New Byte()() {New Byte() {9, 0, 16, 0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {0}}
        Dim tokens = New Byte() {0, 1, 2, 4}
        Dim intOffset = opts.Length * 5 + 1
        For i = 0 To opts.Length - 1
            m_w.Write(tokens(i)) : WriteBE(intOffset) : WriteBE(opts(i).Length)
            intOffset += opts(i).Length
        Next
        m_w.Write(CByte(&HFF))
        For Each o In opts : m_w.Write(o) : Next
        Send(True)
    End Sub

    Private Sub WriteBE(ByVal intValue As Integer)
        m_w.Write(CByte(intValue >> 8)) : m_w.Write(CByte(intValue And 255))
    End Sub

    Private Shared Function LoginText(ByVal body As Byte(), ByVal intAt As Integer, Optional ByVal bolPassword As Boolean = False) As String
        Dim intOff = BitConverter.ToUInt16(body, intAt), intLen = BitConverter.ToUInt16(body, intAt + 2)
        Dim buf(intLen * 2 - 1) As Byte
        Array.Copy(body, intOff, buf, 0, buf.Length)
        If bolPassword Then
            For i = 0 To buf.Length - 1
                Dim b = buf(i) Xor &HA5
                buf(i) = CByte(((b And 15) << 4) Or (b >> 4))
            Next
        End If
        Return Encoding.Unicode.GetString(buf)
    End Function

    Private Function Login(ByVal body As Byte()) As Boolean
        m_spid = m_instance.NextSpid()
        Dim strUser = LoginText(body, 40), strPassword = LoginText(body, 44, True)
        Dim strDatabase = LoginText(body, 68)
        Dim bolIntegrated = (body(25) And &H80) <> 0
        If bolIntegrated OrElse Not String.Equals(strUser, m_instance.Login, StringComparison.OrdinalIgnoreCase) OrElse strPassword <> m_instance.Password Then
            MessageToken(&HAA, 18456, 1, 14, "Login failed for user '" & strUser & "'.", "", 1)
            DoneToken(&HFD, 2, 0)
            Send(True)
            Program.Log(m_instance, "login refused for '" & strUser & "'" & If(bolIntegrated, " (integrated security)", ""))
            Return False
        End If
        If strDatabase = "" OrElse Not m_instance.HasDatabase(strDatabase) Then strDatabase = "master"
        m_session = New Session(m_instance, m_spid, strUser, strDatabase, LoginText(body, 36), LoginText(body, 48))
        EnvChange(1, strDatabase, "master")
        m_w.Write(CByte(&HE3)) : m_w.Write(CShort(8)) : m_w.Write(CByte(7)) : m_w.Write(CByte(5))
        m_w.Write(New Byte() {9, 4, &HD0, 0, &H34}) : m_w.Write(CByte(0))
        EnvChange(2, "us_english", "")
        MessageToken(&HAB, 5701, 2, 0, "Changed database context to '" & strDatabase & "'.", "", 0)
        Dim prog = Encoding.Unicode.GetBytes("Microsoft SQL Server")
        m_w.Write(CByte(&HAD)) : m_w.Write(CShort(1 + 4 + 1 + prog.Length + 4))
        m_w.Write(CByte(1)) : m_w.Write(New Byte() {&H74, 0, 0, 4})
        m_w.Write(CByte(prog.Length \ 2)) : m_w.Write(prog)
        m_w.Write(New Byte() {9, 0, &H13, &H88})
        EnvChange(4, CStr(PacketSize), "4096")
        DoneToken(&HFD, 0, 0)
        Send(True)
        Return True
    End Function

    Private Sub EnvChange(ByVal bytType As Byte, ByVal strNew As String, ByVal strOld As String)
        m_w.Write(CByte(&HE3)) : m_w.Write(CShort(3 + 2 * (strNew.Length + strOld.Length)))
        m_w.Write(bytType)
        m_w.Write(CByte(strNew.Length)) : m_w.Write(strNew.ToCharArray())
        m_w.Write(CByte(strOld.Length)) : m_w.Write(strOld.ToCharArray())
    End Sub
#End Region

#Region "Requests"
    Private Sub Request(ByVal bytType As Byte, ByVal body As Byte())
        Dim intStart = CInt(BitConverter.ToUInt32(body, 0))   ' ALL_HEADERS length
        m_session.Out = Me
        ' KILL ends the connection and returns once the session has gone (its transaction rolled back)
        m_session.Kill = Sub()
                             m_client.Close()
                             m_ended.Wait(5000)
                         End Sub
        m_session.Cancelled = Function() m_attention OrElse (m_client.Available > 0 AndAlso PeekAttention())
        Select Case bytType
            Case 1 : m_session.RunBatch(Encoding.Unicode.GetString(body, intStart, body.Length - intStart))
            Case 3 : Rpc(body, intStart)
            Case 14 : TransactionRequest(BitConverter.ToUInt16(body, intStart))
        End Select
        If m_attention Then
            ' Cancelled by the client: everything after the request ends with DONE(attention).
            m_attention = False
            DoneToken(&HFD, &H20, 0)
        Else
            DoneToken(If(bytType = 3, &HFE, &HFD), If(m_session.BatchFailed, 2, 0), 0)
        End If
        Send(True)
    End Sub

    Private m_attention As Boolean

    Private Function PeekAttention() As Boolean
        Dim t As Byte, s As Byte
        If ReadMessage(t, s) IsNot Nothing AndAlso t = 6 Then m_attention = True
        Return m_attention
    End Function

    Private Sub TransactionRequest(ByVal intRequest As Integer)
        Dim desc = BitConverter.GetBytes(CLng(m_spid))
        Select Case intRequest
            Case 5 : m_session.RunBatch("BEGIN TRANSACTION") : TranEnv(8, desc, New Byte() {})
            Case 7 : m_session.RunBatch("IF @@TRANCOUNT > 0 COMMIT TRANSACTION") : TranEnv(9, New Byte() {}, desc)
            Case 8 : m_session.RunBatch("IF @@TRANCOUNT > 0 ROLLBACK TRANSACTION") : TranEnv(10, New Byte() {}, desc)
            Case Else : m_session.Unsupported("transaction manager request " & intRequest)
        End Select
    End Sub

    Private Sub TranEnv(ByVal bytType As Byte, ByVal newValue As Byte(), ByVal oldValue As Byte())
        m_w.Write(CByte(&HE3)) : m_w.Write(CShort(3 + newValue.Length + oldValue.Length)) : m_w.Write(bytType)
        m_w.Write(CByte(newValue.Length)) : m_w.Write(newValue) : m_w.Write(CByte(oldValue.Length)) : m_w.Write(oldValue)
    End Sub

    ''' <summary>RPC: sp_executesql (by id 10 or by name) or a procedure by name, with typed parameters.</summary>
    Private Sub Rpc(ByVal body As Byte(), ByVal intPos As Integer)
        Dim r As New BinaryReader(New MemoryStream(body, intPos, body.Length - intPos), Encoding.Unicode)
        Dim intLen = r.ReadUInt16(), strProc As String
        If intLen = &HFFFF Then
            strProc = If(r.ReadUInt16() = 10, "sp_executesql", "?")
        Else
            strProc = New String(r.ReadChars(intLen))
        End If
        r.ReadUInt16()
        Dim args As New List(Of ProcArgument)
        While r.BaseStream.Position < r.BaseStream.Length
            Dim strName = New String(r.ReadChars(r.ReadByte()))
            Dim bolOutput = (r.ReadByte() And 1) <> 0
            args.Add(New ProcArgument With {.Name = strName, .Value = ReadTypedValue(r), .IsOutput = bolOutput})
        End While
        Dim intStatus = m_session.RunRpc(strProc, args)
        m_w.Write(CByte(&H79)) : m_w.Write(intStatus)
        For Each a In args.Where(Function(x) x.IsOutput)
            Dim col = ResultColumn.ForValue(a.Name, a.Value)
            m_w.Write(CByte(&HAC)) : m_w.Write(CUShort(0)) : m_w.Write(CByte(a.Name.Length)) : m_w.Write(a.Name.ToCharArray())
            m_w.Write(CByte(1)) : m_w.Write(0) : m_w.Write(CUShort(1))
            TypeInfo(col) : ValueBytes(col, a.Value)
        Next
    End Sub

    Private Shared Function ReadTypedValue(ByVal r As BinaryReader) As Object
        Dim t = r.ReadByte()
        Select Case t
            Case &HE7, &HEF, &HA7, &HAF   ' NVARCHAR, NCHAR, VARCHAR, CHAR
                Dim intMax = r.ReadUInt16() : r.ReadBytes(5)
                Dim data = If(intMax = &HFFFF, ReadPlp(r), ReadShortBytes(r))
                If data Is Nothing Then Return DBNull.Value
                Return If(t = &HE7 OrElse t = &HEF, Encoding.Unicode.GetString(data), Encoding.Default.GetString(data))
            Case &HA5, &HAD   ' VARBINARY, BINARY
                Dim intMax = r.ReadUInt16()
                Dim data = If(intMax = &HFFFF, ReadPlp(r), ReadShortBytes(r))
                Return If(data Is Nothing, CObj(DBNull.Value), data)
            Case &H26, &H68, &H6D, &H6F, &H24, &H6A, &H6C, &H6E   ' INTN, BITN, FLTN, DATETIMN, GUID, DECIMALN, NUMERICN, MONEYN
                r.ReadByte()
                Dim bytPrec As Byte, bytScale As Byte
                If t = &H6A OrElse t = &H6C Then bytPrec = r.ReadByte() : bytScale = r.ReadByte()
                Dim n = r.ReadByte()
                If n = 0 Then Return DBNull.Value
                Dim data = r.ReadBytes(n)
                Select Case t
                    Case &H26 : Return If(n = 1, CLng(data(0)), If(n = 2, CLng(BitConverter.ToInt16(data, 0)), If(n = 4, CLng(BitConverter.ToInt32(data, 0)), BitConverter.ToInt64(data, 0))))
                    Case &H68 : Return CLng(data(0))
                    Case &H6D : Return If(n = 4, CDbl(BitConverter.ToSingle(data, 0)), BitConverter.ToDouble(data, 0))
                    Case &H24 : Return New Guid(data).ToString().ToUpperInvariant()
                    Case &H6F
                        If n = 4 Then Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(data, 0)).AddMinutes(BitConverter.ToUInt16(data, 2))
                        Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(data, 0)).AddMilliseconds(BitConverter.ToUInt32(data, 4) * 10.0 / 3)
                    Case &H6E
                        Dim lng = If(n = 4, CLng(BitConverter.ToInt32(data, 0)), (CLng(BitConverter.ToInt32(data, 0)) << 32) Or BitConverter.ToUInt32(data, 4))
                        Return lng / 10000.0
                    Case Else
                        Dim dec As Decimal
                        For i = n - 1 To 1 Step -1 : dec = dec * 256 + data(i) : Next
                        dec /= CDec(Math.Pow(10, bytScale))
                        Return CDbl(If(data(0) = 0, -dec, dec))
                End Select
            Case &H2A   ' DATETIME2N
                Dim bytScale = r.ReadByte(), n = r.ReadByte()
                If n = 0 Then Return DBNull.Value
                Dim data = r.ReadBytes(n), lngTime As Long
                For i = n - 4 To 0 Step -1 : lngTime = lngTime * 256 + data(i) : Next
                Dim intDays = data(n - 3) + data(n - 2) * 256 + data(n - 1) * 65536
                Return New DateTime(1, 1, 1).AddDays(intDays).AddTicks(CLng(lngTime * Math.Pow(10, 7 - bytScale)))
        End Select
        Throw New TSqlError(50000, 16, "parameter type 0x" & Hex(t) & " not supported by the stand-in")
    End Function

    Private Shared Function ReadShortBytes(ByVal r As BinaryReader) As Byte()
        Dim n = r.ReadUInt16()
        Return If(n = &HFFFF, Nothing, r.ReadBytes(n))
    End Function

    Private Shared Function ReadPlp(ByVal r As BinaryReader) As Byte()
        If r.ReadUInt64() = &HFFFFFFFFFFFFFFFFUL Then Return Nothing
        Dim ms As New MemoryStream
        Do
            Dim n = r.ReadInt32()
            If n = 0 Then Exit Do
            ms.Write(r.ReadBytes(n), 0, n)
        Loop
        Return ms.ToArray()
    End Function
#End Region

#Region "Tokens"
    Private Sub DoneToken(ByVal bytToken As Integer, ByVal intStatus As Integer, ByVal lngCount As Long, Optional ByVal intCommand As Integer = &HC1)
        m_w.Write(CByte(bytToken)) : m_w.Write(CUShort(intStatus)) : m_w.Write(CUShort(intCommand)) : m_w.Write(lngCount)
    End Sub

    Private Sub MessageToken(ByVal bytToken As Byte, ByVal intNumber As Integer, ByVal bytState As Byte, ByVal bytClass As Byte, ByVal strText As String, ByVal strProc As String, ByVal intLine As Integer)
        If strText.Length > 4000 Then strText = strText.Substring(0, 4000)
        Dim strServer = m_instance.Name
        m_w.Write(bytToken)
        m_w.Write(CShort(4 + 1 + 1 + 2 + strText.Length * 2 + 1 + strServer.Length * 2 + 1 + strProc.Length * 2 + 4))
        m_w.Write(intNumber) : m_w.Write(bytState) : m_w.Write(bytClass)
        m_w.Write(CShort(strText.Length)) : m_w.Write(strText.ToCharArray())
        m_w.Write(CByte(strServer.Length)) : m_w.Write(strServer.ToCharArray())
        m_w.Write(CByte(strProc.Length)) : m_w.Write(strProc.ToCharArray())
        m_w.Write(intLine)
    End Sub

    Public Sub Message(ByVal intNumber As Integer, ByVal intClass As Integer, ByVal strText As String, ByVal strProc As String, ByVal intLine As Integer) Implements IResults.Message
        MessageToken(CByte(If(intClass > 10, &HAA, &HAB)), intNumber, 1, CByte(intClass), strText, If(strProc, ""), intLine)
        Send(False)   ' messages reach the client as they happen
    End Sub

    Public Sub Done(ByVal lngCount As Long, ByVal bolCount As Boolean, ByVal bolInProc As Boolean, ByVal bolError As Boolean, Optional ByVal intCommand As Integer = &HC1) Implements IResults.Done
        DoneToken(If(bolInProc, &HFF, &HFD), 1 Or If(bolCount, &H10, 0) Or If(bolError, 2, 0), lngCount, intCommand)
        If m_out.Length > PacketSize * 4 Then Send(False)
    End Sub

    Public Sub DatabaseChanged(ByVal strNew As String, ByVal strOld As String) Implements IResults.DatabaseChanged
        EnvChange(1, strNew, strOld)
        MessageToken(&HAB, 5701, 2, 0, "Changed database context to '" & strNew & "'.", "", 1)
    End Sub

    Public Sub Rows(ByVal rs As ResultTable) Implements IResults.Rows
        m_w.Write(CByte(&H81)) : m_w.Write(CUShort(rs.Columns.Count))
        For Each c In rs.Columns
            m_w.Write(0) : m_w.Write(CUShort(If(c.Type = TdsType.Guid, 1, 9)))
            TypeInfo(c)
            m_w.Write(CByte(c.Name.Length)) : m_w.Write(c.Name.ToCharArray())
        Next
        For Each row In rs.Rows
            m_w.Write(CByte(&HD1))
            For i = 0 To rs.Columns.Count - 1 : ValueBytes(rs.Columns(i), row(i)) : Next
            If m_out.Length > PacketSize * 4 Then Send(False)
        Next
    End Sub

    Private Sub TypeInfo(ByVal c As ResultColumn)
        Select Case c.Type
            Case TdsType.NVarChar
                m_w.Write(CByte(&HE7)) : m_w.Write(CUShort(If(c.Plp, &HFFFF, 8000))) : m_w.Write(New Byte() {9, 4, &HD0, 0, &H34})
            Case TdsType.VarBinary : m_w.Write(CByte(&HA5)) : m_w.Write(CUShort(If(c.Plp, &HFFFF, 8000)))
            Case TdsType.Guid : m_w.Write(CByte(&H24)) : m_w.Write(CByte(16))
            Case TdsType.Bit : m_w.Write(CByte(&H68)) : m_w.Write(CByte(1))
            Case TdsType.Float : m_w.Write(CByte(&H6D)) : m_w.Write(CByte(8))
            Case TdsType.DateTime : m_w.Write(CByte(&H6F)) : m_w.Write(CByte(8))
            Case Else : m_w.Write(CByte(&H26)) : m_w.Write(CByte(c.Size))
        End Select
    End Sub

    Private Sub ValueBytes(ByVal c As ResultColumn, ByVal v As Object)
        Dim bolNull = v Is Nothing OrElse IsDBNull(v)
        Select Case c.Type
            Case TdsType.NVarChar, TdsType.VarBinary
                Dim data As Byte() = Nothing
                If Not bolNull Then data = If(c.Type = TdsType.VarBinary, CType(v, Byte()), Encoding.Unicode.GetBytes(Session.AsText(v)))
                If c.Plp Then
                    If bolNull Then m_w.Write(&HFFFFFFFFFFFFFFFFUL) : Return
                    m_w.Write(CLng(data.Length))
                    If data.Length > 0 Then m_w.Write(data.Length) : m_w.Write(data)
                    m_w.Write(0)
                ElseIf bolNull Then
                    m_w.Write(CUShort(&HFFFF))
                Else
                    m_w.Write(CUShort(data.Length)) : m_w.Write(data)
                End If
            Case Else
                If bolNull Then m_w.Write(CByte(0)) : Return
                m_w.Write(CByte(c.Size))
                Select Case c.Type
                    Case TdsType.Guid : m_w.Write(Guid.Parse(CStr(v)).ToByteArray())
                    Case TdsType.Bit : m_w.Write(CByte(If(CBool(v), 1, 0)))
                    Case TdsType.Float : m_w.Write(CDbl(v))
                    Case TdsType.DateTime
                        Dim d = Session.AsDate(v), base As New DateTime(1900, 1, 1)
                        m_w.Write(CInt((d.Date - base).TotalDays)) : m_w.Write(CUInt(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3)))
                    Case Else
                        Dim lng = CLng(v)
                        Select Case c.Size
                            Case 1 : m_w.Write(CByte(lng))
                            Case 2 : m_w.Write(CShort(lng))
                            Case 4 : m_w.Write(CInt(lng))
                            Case Else : m_w.Write(lng)
                        End Select
                End Select
        End Select
    End Sub
#End Region

End Class
