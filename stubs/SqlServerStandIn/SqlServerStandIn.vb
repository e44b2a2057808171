' Stand-in for Microsoft SQL Server: a plain TDS listener on 127.0.0.1 (port from the command line)
' that lets SqlClient connections get past Open() where no SQL Server can be had.
' It speaks TDS far enough for SqlClient (Mono's included): pre-login without encryption, LOGIN7 with
' a SQL login or Integrated Security (SPNEGO/NTLM: it answers with an NTLM challenge and checks no
' password), SQL batch, RPC, bulk load, attention. Every request gets a successful empty answer
' (DONE, no rows): it executes nothing, keeps nothing and returns no data.
' Start: mono SqlServerStandIn.exe <port>
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Module SqlServerStandIn

    Sub Main(args As String())
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("SqlServerStandIn listening on 127.0.0.1," & args(0))
        Do
            Dim t As New Thread(AddressOf Serve)
            t.IsBackground = True
            t.Start(listener.AcceptTcpClient())
        Loop
    End Sub

    ' One connection: read each message, answer it, until the client closes.
    Sub Serve(client As Object)
        Try
            Using c As TcpClient = client
                Dim s As NetworkStream = c.GetStream()
                Dim type As Byte
                Dim login As Byte() = Nothing
                Dim msg As Byte() = ReadMessage(s, type)
                Do While msg IsNot Nothing
                    Select Case type
                        Case &H12 ' pre-login
                            Send(s, PreLogin())
                        Case &H10 ' LOGIN7: SSPI data at offset/length 78/80 asks for the NTLM challenge first
                            login = msg
                            If BitConverter.ToUInt16(msg, 80) > 0 Then
                                Send(s, Token(&HED, Challenge(msg)))
                            Else
                                Send(s, LoginAck(login))
                            End If
                        Case &H11 ' SSPI message (NTLM AUTHENTICATE): accepted as it is
                            Send(s, LoginAck(login))
                        Case &H6 ' attention
                            Send(s, Done(&HFD, &H20))
                        Case &H3 ' RPC
                            Send(s, Done(&HFE, 0))
                        Case Else ' SQL batch, bulk load, transaction manager ...
                            Send(s, Done(&HFD, 0))
                    End Select
                    msg = ReadMessage(s, type)
                Loop
            End Using
        Catch ex As Exception ' the client went away mid-message
        End Try
    End Sub

    ' A message is one or more packets (8-byte header, big-endian length); the last has status bit 1.
    Function ReadMessage(s As Stream, ByRef type As Byte) As Byte()
        Dim body As New MemoryStream()
        Dim head(7) As Byte
        Do
            If Not ReadFull(s, head, 8) Then Return Nothing
            type = head(0)
            Dim data(head(2) * 256 + head(3) - 9) As Byte
            If Not ReadFull(s, data, data.Length) Then Return Nothing
            body.Write(data, 0, data.Length)
        Loop Until (head(1) And 1) = 1
        Return body.ToArray()
    End Function

    Function ReadFull(s As Stream, buf As Byte(), count As Integer) As Boolean
        Dim got As Integer = 0
        Do While got < count
            Dim n As Integer = s.Read(buf, got, count - got)
            If n = 0 Then Return False
            got += n
        Loop
        Return True
    End Function

    ' Sends a tabular-result message (type 4) as one packet.
    Sub Send(s As Stream, data As Byte())
        Dim pkt(data.Length + 7) As Byte
        pkt(0) = 4 : pkt(1) = 1
        pkt(2) = CByte(pkt.Length >> 8) : pkt(3) = CByte(pkt.Length And &HFF)
        pkt(6) = 1
        Array.Copy(data, 0, pkt, 8, data.Length)
        s.Write(pkt, 0, pkt.Length)
    End Sub

    ' Pre-login answer: version 16.0.1000, encryption not supported, instance ok, no thread id, no MARS.
    Function PreLogin() As Byte()
        Return {0, 0, 26, 0, 6, 1, 0, 32, 0, 1, 2, 0, 33, 0, 1, 3, 0, 34, 0, 0, 4, 0, 34, 0, 1, &HFF,
                16, 0, 3, &HE8, 0, 0, 2, 0, 0}
    End Function

    ' A token with a 2-byte length before its data (ENVCHANGE, LOGINACK, SSPI).
    Function Token(type As Byte, data As Byte()) As Byte()
        Dim m As New MemoryStream()
        m.WriteByte(type)
        m.Write(BitConverter.GetBytes(CUShort(data.Length)), 0, 2)
        m.Write(data, 0, data.Length)
        Return m.ToArray()
    End Function

    ' DONE (&HFD) or DONEPROC (&HFE): status, current command, row count 0.
    Function Done(type As Byte, status As Integer) As Byte()
        Return {type, CByte(status), 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0}
    End Function

    ' B_VARCHAR: length in characters, then UTF-16.
    Function BVarChar(text As String) As Byte()
        Dim b As Byte() = Encoding.Unicode.GetBytes(text)
        Dim r(b.Length) As Byte
        r(0) = CByte(text.Length)
        Array.Copy(b, 0, r, 1, b.Length)
        Return r
    End Function

    Function Join(ParamArray parts As Byte()()) As Byte()
        Dim m As New MemoryStream()
        For Each p As Byte() In parts
            m.Write(p, 0, p.Length)
        Next
        Return m.ToArray()
    End Function

    ' LOGIN7 answer: the database and packet size the client asked for, a collation, LOGINACK (TDS 7.4), DONE.
    Function LoginAck(login As Byte()) As Byte()
        Dim database As String = Encoding.Unicode.GetString(login, BitConverter.ToUInt16(login, 68), 2 * BitConverter.ToUInt16(login, 70))
        If database = "" Then database = "master"
        Dim packetSize As String = BitConverter.ToInt32(login, 8).ToString()
        Return Join(Token(&HE3, Join({1}, BVarChar(database), {0})),
                    Token(&HE3, {7, 5, 9, 4, &HD0, 0, &H34, 0}),
                    Token(&HE3, Join({4}, BVarChar(packetSize), BVarChar("4096"))),
                    Token(&HAD, Join({1, &H74, 0, 0, 4}, BVarChar("SqlServerStandIn"), {16, 0, 3, &HE8})),
                    Done(&HFD, 0))
    End Function

    ' The SSPI answer to the client's SPNEGO/NTLM NEGOTIATE: an NTLM CHALLENGE inside a SPNEGO negTokenResp
    ' (accept-incomplete, mechanism NTLM). It grants the flags the client asked for (Unicode, not OEM/LM key).
    Function Challenge(login As Byte()) As Byte()
        Dim sspi As String = Encoding.GetEncoding(28591).GetString(login, BitConverter.ToUInt16(login, 78), BitConverter.ToUInt16(login, 80))
        Dim at As Integer = sspi.IndexOf("NTLMSSP" & Chr(0))
        Dim flags As UInteger = &HE2888235UI
        If at >= 0 Then flags = BitConverter.ToUInt32(login, BitConverter.ToUInt16(login, 78) + at + 12)
        flags = (flags And Not &H82UI) Or &H810001UI
        Dim domain As Byte() = Encoding.Unicode.GetBytes("WORKGROUP")
        Dim info As Byte() = Join({2, 0, CByte(domain.Length), 0}, domain, {1, 0, 14, 0}, Encoding.Unicode.GetBytes("STANDIN"), {0, 0, 0, 0})
        Dim nonce(7) As Byte
        Dim rnd As New Random()
        rnd.NextBytes(nonce)
        Dim ntlm As Byte() = Join(Encoding.ASCII.GetBytes("NTLMSSP" & Chr(0)), {2, 0, 0, 0},
                                  Field(domain.Length, 56), BitConverter.GetBytes(flags), nonce, New Byte(7) {},
                                  Field(info.Length, 56 + domain.Length), {6, 1, &HB1, &H1D, 0, 0, 0, 15}, domain, info)
        Return Der(&HA1, Der(&H30, Join(Der(&HA0, {&HA, 1, 1}),
                                        Der(&HA1, {6, 10, &H2B, 6, 1, 4, 1, &H82, &H37, 2, 2, 10}),
                                        Der(&HA2, Der(4, ntlm)))))
    End Function

    ' NTLM payload field: length, maximum length, offset.
    Function Field(length As Integer, offset As Integer) As Byte()
        Return Join(BitConverter.GetBytes(CUShort(length)), BitConverter.GetBytes(CUShort(length)), BitConverter.GetBytes(offset))
    End Function

    ' DER: tag, length (short form, or long form up to 255), content.
    Function Der(tag As Byte, content As Byte()) As Byte()
        Dim len As Byte()
        If content.Length < 128 Then
            len = {CByte(content.Length)}
        Else
            len = {&H81, CByte(content.Length)}
        End If
        Return Join({tag}, len, content)
    End Function

End Module
