' Stand-in for SQL Server: the TDS side. Listens on 127.0.0.1, answers PRELOGIN (no encryption,
' no MARS) and LOGIN7 (credentials are not checked), and hands SQL batches, sp_executesql calls
' and transaction-manager requests to a Sessione, which runs them on the SQLite file.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' Serves each accepted TCP connection on its own background thread. Servi reads whole TDS messages
''' with LeggiMessaggio, dispatches them by packet type, and sends the tokens collected in a
''' Risposta back with Invia. LettoreRpc parses an RPC payload into the procedure name and its typed
''' parameters for the Sessione.
''' </summary>
Module Programma

    ''' <summary>
    ''' Arguments: the SQLite file, the folder of the T-SQL schema, the port (1433 by default).
    ''' </summary>
    Function Main(args As String()) As Integer
        If args.Length < 2 Then
            Console.Error.WriteLine("uso: SqlServer <file.db> <cartella schema> [porta]")
            Return 2
        End If
        Dim porta As Integer = If(args.Length > 2, Integer.Parse(args(2)), 1433)
        Dim catalogo As New Catalogo(args(0), args(1))
        Dim listener As New TcpListener(IPAddress.Loopback, porta)
        listener.Start()
        Console.WriteLine("In ascolto su 127.0.0.1:" & porta)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim t As New Threading.Thread(Sub() Servi(client, catalogo)) With {.IsBackground = True}
            t.Start()
        Loop
    End Function

    Private Sub Servi(client As TcpClient, catalogo As Catalogo)
        Using connessione As TcpClient = client, sessione As New Sessione(catalogo)
            client.NoDelay = True
            Dim stream As NetworkStream = client.GetStream()
            Try
                Do
                    Dim tipo As Byte
                    Dim payload As Byte() = LeggiMessaggio(stream, tipo)
                    If payload Is Nothing Then Exit Do
                    Dim risposta As New Risposta
                    Select Case tipo
                        Case &H12 : ScriviPrelogin(risposta)
                        Case &H10 : ScriviLogin(risposta)
                        Case &H1 : sessione.Batch(Testo(payload, SaltaIntestazioni(payload), payload.Length), risposta)
                        Case &H3 : sessione.Rpc(New LettoreRpc(payload), risposta)
                        Case &HE : sessione.Transazione(payload, SaltaIntestazioni(payload), risposta)
                        Case &H6 : risposta.Done(&H20, 0, 0, &HFD)
                        Case Else
                            risposta.Errore("Richiesta TDS non gestita: " & tipo)
                            risposta.Done(2, 0, 0, &HFD)
                    End Select
                    risposta.Invia(stream)
                Loop
            Catch ex As IOException
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Reads packets until the one with the end-of-message bit; Nothing when the client has gone.
    ''' </summary>
    Private Function LeggiMessaggio(stream As Stream, ByRef tipo As Byte) As Byte()
        Dim dati As New MemoryStream
        Do
            Dim testa(7) As Byte
            If Not LeggiTutto(stream, testa, 8) Then Return Nothing
            tipo = testa(0)
            Dim lunghezza As Integer = (CInt(testa(2)) << 8) Or testa(3)
            Dim corpo(lunghezza - 9) As Byte
            If Not LeggiTutto(stream, corpo, lunghezza - 8) Then Return Nothing
            dati.Write(corpo, 0, corpo.Length)
            If (testa(1) And 1) = 1 Then Return dati.ToArray()
        Loop
    End Function

    Private Function LeggiTutto(stream As Stream, buffer As Byte(), n As Integer) As Boolean
        Dim letti As Integer = 0
        While letti < n
            Dim r As Integer = stream.Read(buffer, letti, n - letti)
            If r <= 0 Then Return False
            letti += r
        End While
        Return True
    End Function

    Friend Function SaltaIntestazioni(payload As Byte()) As Integer
        Return BitConverter.ToInt32(payload, 0)
    End Function

    Friend Function Testo(payload As Byte(), da As Integer, a As Integer) As String
        Return Encoding.Unicode.GetString(payload, da, a - da)
    End Function

    Private Sub ScriviPrelogin(r As Risposta)
        ' VERSION, ENCRYPTION = NOT_SUP, INSTOPT, THREADID, MARS = off.
        Dim dati As Byte()() = {New Byte() {10, 50, 6, 64, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        Dim offset As Integer = dati.Length * 5 + 1
        For i As Integer = 0 To dati.Length - 1
            r.Byte1(CByte(i))
            r.Byte1(CByte(offset >> 8)) : r.Byte1(CByte(offset And &HFF))
            r.Byte1(0) : r.Byte1(CByte(dati(i).Length))
            offset += dati(i).Length
        Next
        r.Byte1(&HFF)
        For Each d In dati
            r.Bytes(d)
        Next
    End Sub

    Private Sub ScriviLogin(r As Risposta)
        ' The database context is always master, whatever database the LOGIN7 request names,
        ' whereas SQL Server switches to the requested database.
        r.EnvChangeTesto(1, "master", "master")
        r.Info(5701, "Changed database context to 'master'.")
        r.EnvChangeBinario(7, {9, 4, &HD0, 0, &H34}, {})
        r.EnvChangeTesto(2, "us_english", "")
        ' LOGINACK: SQL interface, TDS 7.3B, server 10.50.1600.
        Dim nome As String = "Microsoft SQL Server"
        r.Byte1(&HAD)
        r.Int16(CShort(1 + 4 + 1 + nome.Length * 2 + 4))
        r.Byte1(1)
        r.Bytes({&H73, &HB, 0, 3})
        r.BVarChar(nome)
        r.Bytes({10, 50, 6, 64})
        r.EnvChangeTesto(4, "8000", "4096")
        r.Done(0, 0, 0, &HFD)
    End Sub

End Module

''' <summary>
''' The tokens of one reply, sent as tabular-result packets.
''' </summary>
Friend Class Risposta
    Private ReadOnly mDati As New MemoryStream

    Public Sub Byte1(b As Byte)
        mDati.WriteByte(b)
    End Sub

    Public Sub Bytes(b As Byte())
        mDati.Write(b, 0, b.Length)
    End Sub

    Public Sub Int16(v As Short)
        Bytes(BitConverter.GetBytes(v))
    End Sub

    Public Sub Int32(v As Integer)
        Bytes(BitConverter.GetBytes(v))
    End Sub

    Public Sub Int64(v As Long)
        Bytes(BitConverter.GetBytes(v))
    End Sub

    Public Sub BVarChar(s As String)
        Byte1(CByte(s.Length))
        Bytes(Encoding.Unicode.GetBytes(s))
    End Sub

    Public Sub UsVarChar(s As String)
        Int16(CShort(s.Length))
        Bytes(Encoding.Unicode.GetBytes(s))
    End Sub

    Public Sub EnvChangeTesto(tipo As Byte, nuovo As String, vecchio As String)
        Byte1(&HE3)
        Int16(CShort(1 + 1 + nuovo.Length * 2 + 1 + vecchio.Length * 2))
        Byte1(tipo)
        BVarChar(nuovo)
        BVarChar(vecchio)
    End Sub

    Public Sub EnvChangeBinario(tipo As Byte, nuovo As Byte(), vecchio As Byte())
        Byte1(&HE3)
        Int16(CShort(1 + 1 + nuovo.Length + 1 + vecchio.Length))
        Byte1(tipo)
        Byte1(CByte(nuovo.Length)) : Bytes(nuovo)
        Byte1(CByte(vecchio.Length)) : Bytes(vecchio)
    End Sub

    Public Sub Info(numero As Integer, messaggio As String)
        ScriviMessaggio(&HAB, numero, 10, messaggio)
    End Sub

    Public Sub Errore(messaggio As String)
        ' Every error goes out as number 50000 with severity 16, where SQL Server would report the
        ' specific number of the error.
        ScriviMessaggio(&HAA, 50000, 16, messaggio)
    End Sub

    Private Sub ScriviMessaggio(token As Byte, numero As Integer, classe As Byte, testo As String)
        Dim server As String = "localhost"
        Byte1(token)
        Int16(CShort(4 + 1 + 1 + 2 + testo.Length * 2 + 1 + server.Length * 2 + 1 + 4))
        Int32(numero)
        Byte1(1)
        Byte1(classe)
        UsVarChar(testo)
        BVarChar(server)
        BVarChar("")
        Int32(1)
    End Sub

    ''' <summary>
    ''' DONE (0xFD), DONEPROC (0xFE) or DONEINPROC (0xFF); status 0x10 marks a valid count.
    ''' </summary>
    Public Sub Done(stato As Short, comando As Short, righe As Long, Optional token As Byte = &HFD)
        Byte1(token)
        Int16(stato)
        Int16(comando)
        Int64(righe)
    End Sub

    Public ReadOnly Property Contenuto As Byte()
        Get
            Return mDati.ToArray()
        End Get
    End Property

    Public Sub Invia(stream As Stream)
        Dim dati As Byte() = mDati.ToArray()
        Const massimo As Integer = 4096 - 8
        Dim pos As Integer = 0
        Dim numero As Byte = 1
        Do
            Dim n As Integer = Math.Min(massimo, dati.Length - pos)
            Dim ultimo As Boolean = pos + n >= dati.Length
            Dim testa As Byte() = {4, CByte(If(ultimo, 1, 0)), CByte((n + 8) >> 8), CByte((n + 8) And &HFF), 0, 0, numero, 0}
            stream.Write(testa, 0, 8)
            stream.Write(dati, pos, n)
            pos += n
            numero = CByte((numero + 1) Mod 256)
            If ultimo Then Exit Do
        Loop
        stream.Flush()
    End Sub
End Class

''' <summary>
''' Reads an RPC request: the procedure (only sp_executesql, id 10) and its parameters.
''' </summary>
Friend Class LettoreRpc
    Private ReadOnly mDati As Byte()
    Private mPos As Integer

    Public ReadOnly Property Procedura As String
    Public ReadOnly Property Parametri As New List(Of KeyValuePair(Of String, Object))

    Public Sub New(dati As Byte())
        mDati = dati
        mPos = SaltaIntestazioni(dati)
        Dim lunghezzaNome As Integer = U16()
        If lunghezzaNome = &HFFFF Then
            ' Only procedure id 10 is recognised. Other ids that SQL Server accepts, such as those
            ' of sp_prepare or sp_execute, give "?".
            Procedura = If(U16() = 10, "sp_executesql", "?")
        Else
            Procedura = Testo(mDati, mPos, mPos + lunghezzaNome * 2)
            mPos += lunghezzaNome * 2
        End If
        U16()
        While mPos < mDati.Length
            Dim nome As String = Testo(mDati, mPos + 1, mPos + 1 + mDati(mPos) * 2)
            mPos += 1 + mDati(mPos) * 2
            ' The parameter's status byte, which carries the by-reference flag of output
            ' parameters, is skipped without being read.
            mPos += 1
            Parametri.Add(New KeyValuePair(Of String, Object)(nome, Valore()))
        End While
    End Sub

    Private Function U8() As Integer
        mPos += 1
        Return mDati(mPos - 1)
    End Function

    Private Function U16() As Integer
        mPos += 2
        Return BitConverter.ToUInt16(mDati, mPos - 2)
    End Function

    Private Function Prendi(n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Array.Copy(mDati, mPos, b, 0, n)
        mPos += n
        Return b
    End Function

    ''' <summary>
    ''' The value after its TYPE_INFO; DBNull for a NULL.
    ''' </summary>
    Private Function Valore() As Object
        Dim tipo As Integer = U8()
        Select Case tipo
            Case &HE7, &HA7, &HEF, &HAF
                Dim massimo As Integer = U16()
                mPos += 5
                Dim testo As Byte()
                If massimo = &HFFFF Then
                    Dim totale As ULong = BitConverter.ToUInt64(mDati, mPos)
                    mPos += 8
                    If totale = ULong.MaxValue Then Return DBNull.Value
                    Dim ms As New MemoryStream
                    Do
                        Dim pezzo As Integer = BitConverter.ToInt32(mDati, mPos)
                        mPos += 4
                        If pezzo = 0 Then Exit Do
                        ms.Write(Prendi(pezzo), 0, pezzo)
                    Loop
                    testo = ms.ToArray()
                Else
                    Dim n As Integer = U16()
                    If n = &HFFFF Then Return DBNull.Value
                    testo = Prendi(n)
                End If
                ' Non-Unicode text is decoded as Latin-1 whatever the collation skipped above,
                ' while SQL Server uses the code page of the parameter's collation.
                Return If(tipo = &HE7 OrElse tipo = &HEF, Encoding.Unicode.GetString(testo), Encoding.Latin1.GetString(testo))
            Case &H26, &H68, &H6D, &H6F, &H6E
                U8()
                Dim n As Integer = U8()
                If n = 0 Then Return DBNull.Value
                Dim b As Byte() = Prendi(n)
                Select Case tipo
                    Case &H26
                        Select Case n
                            Case 1 : Return CLng(b(0))
                            Case 2 : Return CLng(BitConverter.ToInt16(b, 0))
                            Case 4 : Return CLng(BitConverter.ToInt32(b, 0))
                            Case Else : Return BitConverter.ToInt64(b, 0)
                        End Select
                    Case &H68 : Return CLng(b(0))
                    Case &H6D : Return If(n = 4, CDbl(BitConverter.ToSingle(b, 0)), BitConverter.ToDouble(b, 0))
                    Case &H6E
                        Return If(n = 4, BitConverter.ToInt32(b, 0) / 10000.0, ((CLng(BitConverter.ToInt32(b, 0)) << 32) Or BitConverter.ToUInt32(b, 4)) / 10000.0)
                    Case Else
                        Dim data As Date
                        If n = 4 Then
                            data = New Date(1900, 1, 1).AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2))
                        Else
                            data = New Date(1900, 1, 1).AddDays(BitConverter.ToInt32(b, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(b, 4) * 10 / 3.0))
                        End If
                        Return TipoColonna.TestoData(data)
                End Select
            Case &H6C, &H6A
                U8()
                U8()
                Dim scala As Integer = U8()
                Dim n As Integer = U8()
                If n = 0 Then Return DBNull.Value
                Dim segno As Integer = U8()
                Dim b As Byte() = Prendi(n - 1)
                Dim numero As Decimal = 0
                For i As Integer = b.Length - 1 To 0 Step -1
                    numero = numero * 256 + b(i)
                Next
                For i As Integer = 1 To scala
                    numero /= 10
                Next
                ' A decimal or numeric comes back as a Double, so digits beyond a Double's
                ' precision are lost, whereas SQL Server keeps the exact value.
                Return CDbl(If(segno = 0, -numero, numero))
            Case Else
                ' Parameter types outside the cases above, such as uniqueidentifier or varbinary,
                ' throw here, while SQL Server accepts them.
                Throw New NotSupportedException("Tipo di parametro TDS non gestito: " & tipo)
        End Select
    End Function
End Class
