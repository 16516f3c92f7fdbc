' STAND-IN FRONT FOR A DB2 SERVER, for running and testing the program here.
'
' There is no DB2 server here: a PostgreSQL cluster stands in for one (../db2-standin.sh). This
' console program is the stand-in's front. It listens on the stand-in's port (50000, localhost),
' hands each connection on to the PostgreSQL cluster on another local port (50001) and passes
' PostgreSQL's protocol through both ways unchanged, but for two things:
'   - the client's SSLRequest or GSSENCRequest is answered "N" (no encryption) here, so the
'     rest of the connection is plain text that the front can read;
'   - the query text of the client's Query ("Q") and Parse ("P") messages is changed where it
'     holds one of these DB2 forms, which PostgreSQL cannot parse (the message's length is set
'     anew):
'       CHAR(x), INTEGER(x) used as functions  ->  sysibm."char"(x), sysibm."integer"(x),
'           functions that ../catalog.sql defines with DB2's results. A type stays a type:
'           CAST(x AS CHAR(12)), x::CHAR(3), a column "c CHAR(10)" are left alone.
'       a CONCAT b, the infix operator         ->  a || b  (the function CONCAT(a, b) stays)
'       ORDER used as a column name            ->  "order" (ORDER BY stays)
'       FROM TABLE (f()) AS x                  ->  FROM f() AS x
' These forms only: it is no SQL translator. Text in quotes and comments is never changed.
'
' Usage: mono Db2Front.exe [listen port] [PostgreSQL port] [-v]      (50000 50001)
'        -v prints each changed statement, before and after, on stderr.
Module Db2Front

    Private mUpstreamPort As Integer = 50001
    Private mVerbose As Boolean

    ' request codes that stand in place of a protocol version in a connection's first message
    Private Const SslRequest As Integer = 80877103
    Private Const GssEncRequest As Integer = 80877104

    ' The query text is read byte for byte (Latin-1), so any client encoding passes unchanged:
    ' the forms changed here are all plain ASCII.
    Private ReadOnly mBytes As Encoding = Encoding.GetEncoding(28591)

    ' words after which an expression starts: there CHAR( and INTEGER( are function calls,
    ' and CONCAT is the function, not the operator
    Private ReadOnly mExprStartWords As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "SELECT", "DISTINCT", "ALL", "WHERE", "AND", "OR", "NOT", "THEN", "ELSE", "WHEN", "CASE",
        "ON", "HAVING", "BY", "LIKE", "ILIKE", "BETWEEN", "IN", "IS", "RETURN", "VALUES", "SET",
        "USING", "EXISTS", "ANY", "SOME", "ESCAPE"}

    Function Main(args As String()) As Integer
        Dim vPorts As New List(Of Integer)
        For Each vArg In args
            If vArg = "-v" Then mVerbose = True Else vPorts.Add(CInt(vArg))
        Next
        Dim vListenPort As Integer = If(vPorts.Count > 0, vPorts(0), 50000)
        If vPorts.Count > 1 Then mUpstreamPort = vPorts(1)
        For Each vAddr In {IPAddress.Loopback, IPAddress.IPv6Loopback}
            Try
                Dim vListener As New TcpListener(vAddr, vListenPort)
                vListener.Start()
                Dim vAccept As New Thread(Sub() AcceptLoop(vListener)) With {.IsBackground = True}
                vAccept.Start()
            Catch ex As SocketException
                Console.Error.WriteLine("db2-front: cannot listen on " & vAddr.ToString & " port " & vListenPort & ": " & ex.Message)
                ' IPv6 may be missing; IPv4 may not
                If vAddr Is IPAddress.Loopback Then Return 1
            End Try
        Next
        Console.Error.WriteLine("db2-front: listening on localhost port " & vListenPort & ", PostgreSQL on port " & mUpstreamPort)
        Thread.Sleep(Timeout.Infinite)
        Return 0
    End Function

    Private Sub AcceptLoop(vListener As TcpListener)
        Do
            Dim vClient As TcpClient = vListener.AcceptTcpClient()
            Dim vServe As New Thread(Sub() Serve(vClient)) With {.IsBackground = True}
            vServe.Start()
        Loop
    End Sub

    ' One connection: the start-up message, then the client's typed messages one by one;
    ' PostgreSQL's answers are copied back on a thread of their own.
    Private Sub Serve(vClient As TcpClient)
        Dim vServer As New TcpClient(AddressFamily.InterNetwork)
        Try
            vClient.NoDelay = True
            Dim vFromClient As NetworkStream = vClient.GetStream()
            Dim vFirst As Byte()
            Do
                vFirst = ReadStartup(vFromClient)
                If vFirst Is Nothing Then Return
                Dim vCode As Integer = GetInt32(vFirst, 4)
                If vCode <> SslRequest AndAlso vCode <> GssEncRequest Then Exit Do
                vFromClient.WriteByte(AscW("N"c))
            Loop
            vServer.NoDelay = True
            vServer.Connect(IPAddress.Loopback, mUpstreamPort)
            Dim vToServer As NetworkStream = vServer.GetStream()
            vToServer.Write(vFirst, 0, vFirst.Length)
            Dim vBack As New Thread(Sub() CopyBack(vToServer, vFromClient)) With {.IsBackground = True}
            vBack.Start()
            Dim vHead(4) As Byte
            While ReadFull(vFromClient, vHead, 5)
                ' the length counts itself (4 bytes) and the body, not the type byte
                Dim vBody(GetInt32(vHead, 1) - 5) As Byte
                If Not ReadFull(vFromClient, vBody, vBody.Length) Then Exit While
                Select Case ChrW(vHead(0))
                    Case "Q"c : vBody = RewriteQuery(vBody)
                    Case "P"c : vBody = RewriteParse(vBody)
                End Select
                PutInt32(vHead, 1, vBody.Length + 4)
                vToServer.Write(vHead, 0, 5)
                vToServer.Write(vBody, 0, vBody.Length)
            End While
        Catch ex As Exception
            ' one side went away, or PostgreSQL does not answer
            If mVerbose Then Console.Error.WriteLine("db2-front: connection ends: " & ex.Message)
        Finally
            vClient.Close()
            vServer.Close()
        End Try
    End Sub

    Private Sub CopyBack(vFrom As NetworkStream, vTo As NetworkStream)
        Dim vBuf(65535) As Byte
        Try
            Do
                Dim vCount As Integer = vFrom.Read(vBuf, 0, vBuf.Length)
                If vCount <= 0 Then Exit Do
                vTo.Write(vBuf, 0, vCount)
            Loop
        Catch ex As Exception
            ' the client went away
        Finally
            vTo.Close()
        End Try
    End Sub

    ' The first message has no type byte: length (4 bytes, counting itself), then a code.
    Private Function ReadStartup(vStream As NetworkStream) As Byte()
        Dim vLen(3) As Byte
        If Not ReadFull(vStream, vLen, 4) Then Return Nothing
        Dim vMsg(GetInt32(vLen, 0) - 1) As Byte
        If vMsg.Length < 8 Then Return Nothing
        Array.Copy(vLen, vMsg, 4)
        If Not ReadFull(vStream, vMsg, vMsg.Length - 4, 4) Then Return Nothing
        Return vMsg
    End Function

    Private Function ReadFull(vStream As NetworkStream, vBuf As Byte(), vCount As Integer, Optional vOffset As Integer = 0) As Boolean
        Dim vDone As Integer = 0
        While vDone < vCount
            Dim vRead As Integer = vStream.Read(vBuf, vOffset + vDone, vCount - vDone)
            If vRead <= 0 Then Return False
            vDone += vRead
        End While
        Return True
    End Function

    Private Function GetInt32(vBuf As Byte(), vAt As Integer) As Integer
        Return (CInt(vBuf(vAt)) << 24) Or (CInt(vBuf(vAt + 1)) << 16) Or (CInt(vBuf(vAt + 2)) << 8) Or vBuf(vAt + 3)
    End Function

    Private Sub PutInt32(vBuf As Byte(), vAt As Integer, vValue As Integer)
        vBuf(vAt) = CByte((vValue >> 24) And 255)
        vBuf(vAt + 1) = CByte((vValue >> 16) And 255)
        vBuf(vAt + 2) = CByte((vValue >> 8) And 255)
        vBuf(vAt + 3) = CByte(vValue And 255)
    End Sub

    ' Query: the query text, ended by a zero byte
    Private Function RewriteQuery(vBody As Byte()) As Byte()
        Return RewriteBetween(vBody, 0, Array.IndexOf(vBody, CByte(0)))
    End Function

    ' Parse: statement name, zero byte, query text, zero byte, parameter types
    Private Function RewriteParse(vBody As Byte()) As Byte()
        Dim vStart As Integer = Array.IndexOf(vBody, CByte(0)) + 1
        Return RewriteBetween(vBody, vStart, Array.IndexOf(vBody, CByte(0), vStart))
    End Function

    Private Function RewriteBetween(vBody As Byte(), vStart As Integer, vEnd As Integer) As Byte()
        If vStart < 0 OrElse vEnd < vStart Then Return vBody
        Dim vSql As String = mBytes.GetString(vBody, vStart, vEnd - vStart)
        Dim vNew As String = Rewrite(vSql)
        If vNew = vSql Then Return vBody
        If mVerbose Then Console.Error.WriteLine("db2-front: " & vSql & vbLf & "  ->  " & vNew)
        Dim vText As Byte() = mBytes.GetBytes(vNew)
        Dim vOut(vBody.Length - (vEnd - vStart) + vText.Length - 1) As Byte
        Array.Copy(vBody, vOut, vStart)
        Array.Copy(vText, 0, vOut, vStart, vText.Length)
        Array.Copy(vBody, vEnd, vOut, vStart + vText.Length, vBody.Length - vEnd)
        Return vOut
    End Function

    ' ---- the query text ---------------------------------------------------------------------

    ' A token of the text: Kind w word, q quoted name, s string, n number or $n, o operator,
    ' p other sign ( ) , ; . [ ]
    Private Structure Tok
        Public Kind As Char
        Public Start As Integer
        Public Text As String
        Public Function IsWord(vWord As String) As Boolean
            Return Kind = "w"c AndAlso String.Equals(Text, vWord, StringComparison.OrdinalIgnoreCase)
        End Function
        Public Function IsSign(vSign As String) As Boolean
            Return Kind = "p"c AndAlso Text = vSign
        End Function
    End Structure

    Public Function Rewrite(vSql As String) As String
        Dim t As List(Of Tok) = Tokens(vSql)
        Dim vEdits As New List(Of KeyValuePair(Of Tok, String))
        For k As Integer = 0 To t.Count - 1
            If t(k).Kind <> "w"c Then Continue For
            Dim vWord As String = t(k).Text.ToUpperInvariant()
            Dim vCall As Boolean = k + 1 < t.Count AndAlso t(k + 1).IsSign("(")
            Select Case vWord
                Case "CHAR", "INTEGER"
                    If vCall AndAlso ExprStarts(t, k) Then vEdits.Add(Edit(t(k), "sysibm.""" & vWord.ToLowerInvariant() & """"))
                Case "CONCAT"
                    If OperandEnds(t, k) Then vEdits.Add(Edit(t(k), "||"))
                Case "ORDER"
                    If Not (k + 1 < t.Count AndAlso t(k + 1).IsWord("BY")) Then vEdits.Add(Edit(t(k), """order"""))
                Case "TABLE"
                    If vCall AndAlso k > 0 AndAlso (t(k - 1).IsWord("FROM") OrElse t(k - 1).IsWord("JOIN") OrElse t(k - 1).IsSign(",")) Then
                        Dim vClose As Integer = ClosingParen(t, k + 1)
                        If vClose > 0 Then
                            vEdits.Add(Edit(t(k), ""))
                            vEdits.Add(Edit(t(k + 1), ""))
                            vEdits.Add(Edit(t(vClose), ""))
                        End If
                    End If
            End Select
        Next
        If vEdits.Count = 0 Then Return vSql
        vEdits.Sort(Function(a, b) b.Key.Start.CompareTo(a.Key.Start))
        Dim vOut As New StringBuilder(vSql)
        For Each vEdit In vEdits
            vOut.Remove(vEdit.Key.Start, vEdit.Key.Text.Length).Insert(vEdit.Key.Start, vEdit.Value)
        Next
        Return vOut.ToString()
    End Function

    Private Function Edit(vTok As Tok, vNew As String) As KeyValuePair(Of Tok, String)
        Return New KeyValuePair(Of Tok, String)(vTok, vNew)
    End Function

    ' Does an expression start at token k (after "(", ",", an operator, SELECT, THEN, ...)?
    Private Function ExprStarts(t As List(Of Tok), k As Integer) As Boolean
        If k = 0 Then Return True
        Dim p As Tok = t(k - 1)
        Select Case p.Kind
            Case "p"c : Return p.Text = "(" OrElse p.Text = "," OrElse p.Text = ";"
            Case "o"c : Return p.Text <> "::"
            Case "w"c : Return mExprStartWords.Contains(p.Text)
        End Select
        Return False
    End Function

    ' Does an operand end just before token k (a name, a value, a closing parenthesis)?
    Private Function OperandEnds(t As List(Of Tok), k As Integer) As Boolean
        If k = 0 Then Return False
        Dim p As Tok = t(k - 1)
        Select Case p.Kind
            Case "p"c : Return p.Text = ")" OrElse p.Text = "]"
            Case "w"c : Return Not mExprStartWords.Contains(p.Text) AndAlso Not p.IsWord("AS")
            Case "s"c, "q"c, "n"c : Return True
        End Select
        Return False
    End Function

    Private Function ClosingParen(t As List(Of Tok), vOpen As Integer) As Integer
        Dim vDepth As Integer = 0
        For k As Integer = vOpen To t.Count - 1
            If t(k).IsSign("(") Then vDepth += 1
            If t(k).IsSign(")") Then vDepth -= 1 : If vDepth = 0 Then Return k
        Next
        Return -1
    End Function

    Private Function CharAt(s As String, i As Integer) As Char
        Return If(i < s.Length, s(i), ChrW(0))
    End Function

    Private Function IsNameChar(c As Char) As Boolean
        Return Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "$"c OrElse AscW(c) >= 128
    End Function

    ' Splits the text into tokens as PostgreSQL reads it; blanks and comments are left out.
    Private Function Tokens(s As String) As List(Of Tok)
        Const OperatorChars As String = "+-*/<>=~!@#%^&|`?:"
        Dim vList As New List(Of Tok)
        Dim i As Integer = 0
        While i < s.Length
            Dim c As Char = s(i)
            Dim vStart As Integer = i
            Dim vKind As Char
            If Char.IsWhiteSpace(c) Then
                i += 1
                Continue While
            ElseIf c = "-"c AndAlso CharAt(s, i + 1) = "-"c Then
                i = s.IndexOf(ControlChars.Lf, i)
                If i < 0 Then i = s.Length
                Continue While
            ElseIf c = "/"c AndAlso CharAt(s, i + 1) = "*"c Then
                Dim vDepth As Integer = 0
                Do
                    If s(i) = "/"c AndAlso CharAt(s, i + 1) = "*"c Then
                        vDepth += 1 : i += 2
                    ElseIf s(i) = "*"c AndAlso CharAt(s, i + 1) = "/"c Then
                        vDepth -= 1 : i += 2
                    Else
                        i += 1
                    End If
                Loop Until vDepth = 0 OrElse i >= s.Length
                Continue While
            ElseIf c = "'"c OrElse c = """"c Then
                ' E'...' strings take backslash escapes
                Dim vBackslash As Boolean = c = "'"c AndAlso vList.Count > 0 AndAlso vList(vList.Count - 1).IsWord("E") _
                    AndAlso vList(vList.Count - 1).Start + 1 = i
                vKind = If(c = "'"c, "s"c, "q"c)
                i += 1
                While i < s.Length
                    If vBackslash AndAlso s(i) = "\"c Then
                        i += 2
                    ElseIf s(i) = c AndAlso CharAt(s, i + 1) = c Then
                        i += 2
                    ElseIf s(i) = c Then
                        i += 1
                        Exit While
                    Else
                        i += 1
                    End If
                End While
                If i > s.Length Then i = s.Length
            ElseIf c = "$"c AndAlso Char.IsDigit(CharAt(s, i + 1)) Then
                vKind = "n"c
                i += 1
                While Char.IsDigit(CharAt(s, i)) : i += 1 : End While
            ElseIf c = "$"c Then
                ' dollar quoting: $tag$ ... $tag$
                Dim k As Integer = i + 1
                While k < s.Length AndAlso s(k) <> "$"c AndAlso IsNameChar(s(k)) : k += 1 : End While
                If CharAt(s, k) = "$"c Then
                    Dim vTag As String = s.Substring(i, k - i + 1)
                    Dim vEnd As Integer = s.IndexOf(vTag, k + 1, StringComparison.Ordinal)
                    i = If(vEnd < 0, s.Length, vEnd + vTag.Length)
                    vKind = "s"c
                Else
                    i += 1
                    vKind = "p"c
                End If
            ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse AscW(c) >= 128 Then
                vKind = "w"c
                While i < s.Length AndAlso IsNameChar(s(i)) : i += 1 : End While
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso Char.IsDigit(CharAt(s, i + 1))) Then
                vKind = "n"c
                While i < s.Length
                    If Char.IsDigit(s(i)) OrElse s(i) = "."c Then
                        i += 1
                    ElseIf (s(i) = "e"c OrElse s(i) = "E"c) Then
                        i += 1
                        If CharAt(s, i) = "+"c OrElse CharAt(s, i) = "-"c Then i += 1
                    Else
                        Exit While
                    End If
                End While
            ElseIf OperatorChars.IndexOf(c) >= 0 Then
                vKind = "o"c
                i += 1
                While i < s.Length AndAlso OperatorChars.IndexOf(s(i)) >= 0 _
                      AndAlso Not (s(i) = "-"c AndAlso CharAt(s, i + 1) = "-"c) _
                      AndAlso Not (s(i) = "/"c AndAlso CharAt(s, i + 1) = "*"c)
                    i += 1
                End While
            Else
                vKind = "p"c
                i += 1
            End If
            vList.Add(New Tok With {.Kind = vKind, .Start = vStart, .Text = s.Substring(vStart, i - vStart)})
        End While
        Return vList
    End Function

End Module
