Imports System.Globalization
Imports System.Net
Imports System.Net.Sockets
Imports Microsoft.Data.Sqlite
''' <summary>
''' Stand-in for Microsoft SQL Server, which can't be had here. It listens on 127.0.0.1:1433 and
''' speaks the part of TDS that SqlClient uses for stored-procedure calls: pre-login without
''' encryption, login of any user and RPC. The data lives in an in-memory SQLite database, filled at
''' start by the .sql files named on the command line: CREATE PROCEDURE batches are kept by name,
''' every other batch is run as it is. A call runs its procedure's statements with its parameters.
''' </summary>
Module Program

    Private Class Parameter
        Public Name As String
        Public Output As Boolean
        Public Typ As Byte
        Public MaxLen As Integer
        Public Wert As Object
    End Class

    Private ReadOnly Db As New SqliteConnection("Data Source=:memory:")
    Private ReadOnly Prozeduren As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Basis As New DateTime(1900, 1, 1)
    Private ReadOnly Collation As Byte() = {&H9, &H4, &HD0, 0, &H34}
    Private Cp1252 As Encoding
    Private Const PacketSize As Integer = 4096

    Sub Main(args As String())
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance)
        Cp1252 = Encoding.GetEncoding(1252)
        Db.Open()
        For Each datei In args
            LadeSkript(File.ReadAllText(datei))
        Next
        Dim listener As New TcpListener(IPAddress.Loopback, 1433)
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:1433")
        Do
            Dim client = listener.AcceptTcpClient()
            ' Each connection is served on its own thread, but Rpc takes a lock on Db, so unlike
            ' SQL Server only one procedure call runs at a time.
            Dim t As New Threading.Thread(Sub() Bediene(client)) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

    Private Sub LadeSkript(text As String)
        For Each batch In Regex.Split(text, "^[ \t]*GO[ \t]*\r?$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
            Dim m = Regex.Match(batch, "\bCREATE\s+PROC(?:EDURE)?\s+([\w.\[\]]+)(.*?)\bAS\b(.*)$", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
            If m.Success Then
                ' Only the body after AS is kept, and the parameter list in group 2 is dropped, so
                ' unlike SQL Server no declared parameter defaults apply: a parameter the call
                ' leaves out is not bound.
                Prozeduren(Prozedurname(m.Groups(1).Value)) = m.Groups(3).Value
            ElseIf batch.Trim() <> "" Then
                Using cmd As New SqliteCommand(batch, Db)
                    cmd.ExecuteNonQuery()
                End Using
            End If
        Next
    End Sub

    ' As in SQL Server: dbo. and brackets may be left out, and case does not count.
    Private Function Prozedurname(name As String) As String
        name = name.Replace("[", "").Replace("]", "")
        Return If(name.StartsWith("dbo.", StringComparison.OrdinalIgnoreCase), name.Substring(4), name)
    End Function

    Private Sub Bediene(client As TcpClient)
        Using client
            Dim s = client.GetStream()
            Try
                Do
                    Dim typ As Byte
                    Dim daten = LiesNachricht(s, typ)
                    If daten Is Nothing Then Exit Do
                    Select Case typ
                        Case &H12 : Sende(s, PreloginAntwort())
                        Case &H10 : Sende(s, LoginAntwort())
                        Case &H3 : Sende(s, Rpc(daten))
                        ' Any other message type, such as a plain SQL batch from a
                        ' CommandType.Text command, gets an error reply, where SQL Server would
                        ' run it.
                        Case Else : Sende(s, Fehlerantwort("Message type " & typ & " is not supported.", ""))
                    End Select
                Loop
            Catch ex As IOException
            End Try
        End Using
    End Sub

    Private Function LiesNachricht(s As Stream, ByRef typ As Byte) As Byte()
        Dim nachricht As New MemoryStream
        Dim kopf(7) As Byte
        Do
            If Not LiesGenau(s, kopf) Then Return Nothing
            typ = kopf(0)
            Dim inhalt(kopf(2) * 256 + kopf(3) - 9) As Byte
            If Not LiesGenau(s, inhalt) Then Return Nothing
            nachricht.Write(inhalt, 0, inhalt.Length)
        Loop Until (kopf(1) And 1) = 1
        Return nachricht.ToArray()
    End Function

    Private Function LiesGenau(s As Stream, puffer As Byte()) As Boolean
        Dim gelesen = 0
        While gelesen < puffer.Length
            Dim n = s.Read(puffer, gelesen, puffer.Length - gelesen)
            If n = 0 Then Return False
            gelesen += n
        End While
        Return True
    End Function

    ' Every reply is of type 4 (tabular result), split into packets of at most PacketSize bytes.
    Private Sub Sende(s As Stream, inhalt As Byte())
        Dim pos = 0, nr = 1
        Do
            Dim n = Math.Min(PacketSize - 8, inhalt.Length - pos)
            Dim letztes = (pos + n = inhalt.Length)
            Dim paket(n + 7) As Byte
            paket(0) = 4
            paket(1) = If(letztes, CByte(1), CByte(0))
            paket(2) = CByte((n + 8) >> 8)
            paket(3) = CByte((n + 8) And &HFF)
            paket(6) = CByte(nr And &HFF)
            Array.Copy(inhalt, pos, paket, 8, n)
            s.Write(paket, 0, paket.Length)
            pos += n
            nr += 1
            If letztes Then Exit Do
        Loop
    End Sub

    Private Function PreloginAntwort() As Byte()
        ' Option table (token, offset and length big-endian), then VERSION, ENCRYPTION = not
        ' supported, INSTOPT, THREADID (empty) and MARS.
        Return New Byte() {0, 0, 26, 0, 6, 1, 0, 32, 0, 1, 2, 0, 33, 0, 1, 3, 0, 34, 0, 0, 4, 0, 34, 0, 1, &HFF,
                           16, 0, 0, 0, 0, 0, 2, 0, 0}
    End Function

    Private Function LoginAntwort() As Byte()
        Dim ms As New MemoryStream, w As New BinaryWriter(ms)
        Dim env As New MemoryStream, e As New BinaryWriter(env)
        e.Write(CByte(1))
        BVarchar(e, "BEA")
        BVarchar(e, "master")
        Token(w, &HE3, env.ToArray())
        Token(w, &HE3, New Byte() {7, 5, &H9, &H4, &HD0, 0, &H34, 0})
        Dim ack As New MemoryStream, a As New BinaryWriter(ack)
        a.Write(CByte(1))
        a.Write(New Byte() {&H74, 0, 0, 4})
        BVarchar(a, "SQL Server stand-in")
        a.Write(New Byte() {16, 0, 0, 0})
        Token(w, &HAD, ack.ToArray())
        Done(w, &HFD, 0, 0)
        Return ms.ToArray()
    End Function

    Private Function Rpc(daten As Byte()) As Byte()
        Dim r As New BinaryReader(New MemoryStream(daten))
        r.ReadBytes(r.ReadInt32() - 4)
        Dim prozedur = Encoding.Unicode.GetString(r.ReadBytes(r.ReadUInt16() * 2))
        r.ReadUInt16()
        Dim parameter As New List(Of Parameter)
        While r.BaseStream.Position < daten.Length
            Dim p As New Parameter
            p.Name = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
            p.Output = (r.ReadByte() And 1) = 1
            p.Typ = r.ReadByte()
            If Istext(p.Typ) Then
                p.MaxLen = r.ReadUInt16()
                r.ReadBytes(5)
            Else
                p.MaxLen = r.ReadByte()
            End If
            p.Wert = LiesWert(r, p.Typ)
            parameter.Add(p)
        End While

        Dim ms As New MemoryStream, w As New BinaryWriter(ms)
        SyncLock Db
            Try
                Dim rumpf As String = Nothing
                If Not Prozeduren.TryGetValue(Prozedurname(prozedur), rumpf) Then
                    Throw New Exception("Could not find stored procedure '" & prozedur & "'.")
                End If
                ' Statements are split at semicolons outside quotes, so unlike T-SQL a procedure
                ' body needs a semicolon between statements, and each statement must be valid
                ' SQLite.
                For Each anweisung As Match In Regex.Matches(rumpf, "(?:'[^']*'|[^;'])+")
                    Fuehreaus(anweisung.Value.Trim(), parameter, w)
                Next
            Catch ex As Exception
                Return ms.ToArray().Concat(Fehlerantwort(ex.Message, prozedur)).ToArray()
            End Try
        End SyncLock

        For i = 0 To parameter.Count - 1
            Dim p = parameter(i)
            If p.Output Then
                w.Write(CByte(&HAC))
                w.Write(CUShort(i))
                BVarchar(w, p.Name)
                w.Write(CByte(1))
                w.Write(0UI)
                w.Write(CUShort(1))
                Typinfo(w, p.Typ, p.MaxLen)
                SchreibeWert(w, p.Typ, p.MaxLen, p.Wert)
            End If
        Next
        w.Write(CByte(&H79))
        w.Write(0)
        Done(w, &HFE, 0, 0)
        Return ms.ToArray()
    End Function

    ' One statement: SET @x = expr assigns the parameter (@@ERROR is 0, as after statements that
    ' succeeded), any other SET is an option and skipped; the rest runs in SQLite.
    Private Sub Fuehreaus(sql As String, parameter As List(Of Parameter), w As BinaryWriter)
        If sql = "" Then Return
        Dim zuweisung = Regex.Match(sql, "^SET\s+(@\w+)\s*=\s*(.+)$", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
        If zuweisung.Success Then
            sql = "SELECT " & Regex.Replace(zuweisung.Groups(2).Value, "@@ERROR", "0", RegexOptions.IgnoreCase)
        ElseIf Regex.IsMatch(sql, "^SET\s", RegexOptions.IgnoreCase) Then
            Return
        End If
        Using cmd As New SqliteCommand(sql, Db)
            For Each name As Match In Regex.Matches(sql, "(?<!@)@\w+")
                Dim p = parameter.Find(Function(x) String.Equals(x.Name, name.Value, StringComparison.OrdinalIgnoreCase))
                If p IsNot Nothing AndAlso Not cmd.Parameters.Contains(name.Value) Then cmd.Parameters.AddWithValue(name.Value, p.Wert)
            Next
            Using rd = cmd.ExecuteReader()
                If zuweisung.Success Then
                    Dim ziel = parameter.Find(Function(x) String.Equals(x.Name, zuweisung.Groups(1).Value, StringComparison.OrdinalIgnoreCase))
                    If ziel IsNot Nothing Then ziel.Wert = If(rd.Read(), rd.GetValue(0), DBNull.Value)
                ElseIf rd.FieldCount > 0 Then
                    SchreibeErgebnis(w, rd)
                Else
                    rd.Close()
                    Done(w, &HFF, &H10, Math.Max(rd.RecordsAffected, 0))
                End If
            End Using
        End Using
    End Sub

    ' The column types come from the declared types of the columns, else from SQLite's own.
    Private Sub SchreibeErgebnis(w As BinaryWriter, rd As SqliteDataReader)
        Dim n = rd.FieldCount
        Dim typen(n - 1) As Byte, laengen(n - 1) As Integer
        w.Write(CByte(&H81))
        w.Write(CUShort(n))
        For i = 0 To n - 1
            Dim t = rd.GetDataTypeName(i).ToLowerInvariant()
            If t = "integer" OrElse t.Contains("bigint") Then
                typen(i) = &H26 : laengen(i) = 8
            ElseIf t.Contains("int") Then
                typen(i) = &H26 : laengen(i) = 4
            ElseIf t.Contains("bit") Then
                typen(i) = &H68 : laengen(i) = 1
            ElseIf t.Contains("date") OrElse t.Contains("time") Then
                typen(i) = &H6F : laengen(i) = 8
            ElseIf t.Contains("real") OrElse t.Contains("float") OrElse t.Contains("double") Then
                typen(i) = &H6D : laengen(i) = 8
            Else
                typen(i) = &HE7 : laengen(i) = 8000
            End If
            w.Write(0UI)
            w.Write(CUShort(1))
            Typinfo(w, typen(i), laengen(i))
            BVarchar(w, rd.GetName(i))
        Next
        Dim zeilen = 0
        While rd.Read()
            w.Write(CByte(&HD1))
            For i = 0 To n - 1
                SchreibeWert(w, typen(i), laengen(i), rd.GetValue(i))
            Next
            zeilen += 1
        End While
        Done(w, &HFF, &H10, zeilen)
    End Sub

    Private Function Istext(typ As Byte) As Boolean
        Return typ = &HA7 OrElse typ = &HAF OrElse typ = &HE7 OrElse typ = &HEF
    End Function

    Private Function LiesWert(r As BinaryReader, typ As Byte) As Object
        If Istext(typ) Then
            Dim laenge = r.ReadUInt16()
            If laenge = &HFFFF Then Return DBNull.Value
            Dim text = r.ReadBytes(laenge)
            Return If(typ >= &HE7, Encoding.Unicode.GetString(text), Cp1252.GetString(text))
        End If
        Dim n = r.ReadByte()
        If n = 0 Then Return DBNull.Value
        Dim b = r.ReadBytes(n)
        Select Case typ
            Case &H26
                Dim voll(7) As Byte
                Array.Copy(b, voll, n)
                If (b(n - 1) And &H80) <> 0 Then
                    For i = n To 7 : voll(i) = &HFF : Next
                End If
                Return BitConverter.ToInt64(voll, 0)
            Case &H68
                Return b(0) <> 0
            Case &H6D
                Return If(n = 4, CDbl(BitConverter.ToSingle(b, 0)), BitConverter.ToDouble(b, 0))
            Case &H6F
                If n = 4 Then Return Basis.AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2))
                Return Basis.AddDays(BitConverter.ToInt32(b, 0)).AddMilliseconds(BitConverter.ToUInt32(b, 4) * 10.0 / 3)
        End Select
        Throw New NotSupportedException("Parameter type " & typ & " is not supported.")
    End Function

    Private Sub Typinfo(w As BinaryWriter, typ As Byte, laenge As Integer)
        w.Write(typ)
        If Istext(typ) Then
            w.Write(CUShort(laenge))
            w.Write(Collation)
        Else
            w.Write(CByte(laenge))
        End If
    End Sub

    Private Sub SchreibeWert(w As BinaryWriter, typ As Byte, laenge As Integer, wert As Object)
        If Istext(typ) Then
            If wert Is DBNull.Value Then
                w.Write(UShort.MaxValue)
            Else
                Dim text = Convert.ToString(wert, CultureInfo.InvariantCulture)
                Dim b = If(typ >= &HE7, Encoding.Unicode.GetBytes(text), Cp1252.GetBytes(text))
                w.Write(CUShort(b.Length))
                w.Write(b)
            End If
            Return
        End If
        If wert Is DBNull.Value Then
            w.Write(CByte(0))
            Return
        End If
        w.Write(CByte(laenge))
        Select Case typ
            Case &H26
                w.Write(BitConverter.GetBytes(Convert.ToInt64(wert)), 0, laenge)
            Case &H68
                w.Write(If(Convert.ToBoolean(wert), CByte(1), CByte(0)))
            Case &H6D
                w.Write(Convert.ToDouble(wert))
            Case &H6F
                Dim d = If(TypeOf wert Is DateTime, CDate(wert), DateTime.Parse(CStr(wert), CultureInfo.InvariantCulture))
                w.Write((d.Date - Basis).Days)
                w.Write(CUInt(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3)))
        End Select
    End Sub

    ' ERROR (class 16, so SqlClient throws a SqlException with the message), then DONEPROC with
    ' the error bit.
    Private Function Fehlerantwort(meldung As String, prozedur As String) As Byte()
        Dim ms As New MemoryStream, w As New BinaryWriter(ms)
        Dim f As New MemoryStream, e As New BinaryWriter(f)
        e.Write(50000)
        e.Write(CByte(1))
        e.Write(CByte(16))
        e.Write(CUShort(meldung.Length))
        e.Write(Encoding.Unicode.GetBytes(meldung))
        BVarchar(e, "127.0.0.1")
        BVarchar(e, prozedur)
        e.Write(1)
        Token(w, &HAA, f.ToArray())
        Done(w, &HFE, 2, 0)
        Return ms.ToArray()
    End Function

    Private Sub Token(w As BinaryWriter, token As Byte, inhalt As Byte())
        w.Write(token)
        w.Write(CUShort(inhalt.Length))
        w.Write(inhalt)
    End Sub

    Private Sub Done(w As BinaryWriter, token As Byte, status As Integer, anzahl As Long)
        w.Write(token)
        w.Write(CUShort(status))
        w.Write(CUShort(0))
        w.Write(CULng(anzahl))
    End Sub

    Private Sub BVarchar(w As BinaryWriter, text As String)
        w.Write(CByte(text.Length))
        w.Write(Encoding.Unicode.GetBytes(text))
    End Sub

End Module
