' Stand-in for SQL Server: the SQL side. Creates the SQLite file from the T-SQL schema, translates
' what the program's SQL and LINQ to SQL send (dbo. dropped, T-SQL functions, TOP, table-valued
' functions expanded into subqueries) and types each result column as SQL Server would declare it.
Imports System.Globalization
Imports System.IO
Imports System.Numerics
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

''' <summary>
''' A multi-statement table-valued function of the schema: its parameters, its declared result
''' columns and the SELECT that fills them.
''' </summary>
Friend Class FunzioneTabella
    Public Nome As String
    Public Parametri As New List(Of String)
    Public Colonne As New Dictionary(Of String, TipoColonna)(StringComparer.OrdinalIgnoreCase)
    Public Corpo As String
End Class

Friend Class Catalogo
    Public ReadOnly ConnectionString As String
    Public ReadOnly Funzioni As New Dictionary(Of String, FunzioneTabella)(StringComparer.OrdinalIgnoreCase)
    Public ReadOnly ColonneTabelle As New Dictionary(Of String, TipoColonna)(StringComparer.OrdinalIgnoreCase)

    Private Shared ReadOnly reGo As New Regex("^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
    ''' <summary>
    ''' Only a multi-statement function made of a single INSERT … SELECT followed by RETURN is
    ''' recognised; SQL Server accepts any body.
    ''' </summary>
    Private Shared ReadOnly reFunzione As New Regex("^\s*CREATE\s+FUNCTION\s+(?:\[?dbo\]?\.)?\[?(?<nome>\w+)\]?\s*\((?<par>.*?)\)\s*RETURNS\s+@\w+\s+TABLE\s*\((?<col>.*?)\)\s*AS\s+BEGIN\s+INSERT\s+(?:INTO\s+)?@\w+\s+(?<sel>SELECT.*?);?\s*RETURN\s*;?\s*END\s*;?\s*$", RegexOptions.Singleline Or RegexOptions.IgnoreCase)

    Public Sub New(fileDb As String, cartellaSchema As String)
        Dim nuovo As Boolean = Not File.Exists(fileDb)
        ConnectionString = New SqliteConnectionStringBuilder With {.DataSource = fileDb, .DefaultTimeout = 30}.ToString()
        Using conn As New SqliteConnection(ConnectionString)
            conn.Open()
            For Each file In Directory.GetFiles(cartellaSchema, "*.sql").OrderBy(Function(f) f)
                For Each batch In reGo.Split(IO.File.ReadAllText(file))
                    If batch.Trim() = "" Then Continue For
                    Dim m As Match = reFunzione.Match(Regex.Replace(batch, "--[^\n]*", ""))
                    If m.Success Then
                        AggiungiFunzione(m)
                    ElseIf nuovo Then
                        Using cmd = conn.CreateCommand()
                            cmd.CommandText = TraduciDdl(batch)
                            cmd.ExecuteNonQuery()
                        End Using
                    End If
                Next
            Next
            ' The declared types of every table column, for computed columns named after one.
            Using cmd = conn.CreateCommand()
                cmd.CommandText = "SELECT p.name, p.type FROM sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type = 'table' ORDER BY m.name, p.cid"
                Using rd = cmd.ExecuteReader()
                    While rd.Read()
                        If Not ColonneTabelle.ContainsKey(rd.GetString(0)) Then ColonneTabelle(rd.GetString(0)) = TipoColonna.Da(rd.GetString(1))
                    End While
                End Using
            End Using
        End Using
    End Sub

    Private Sub AggiungiFunzione(m As Match)
        Dim f As New FunzioneTabella With {.Nome = m.Groups("nome").Value, .Corpo = Traduttore.Traduci(m.Groups("sel").Value)}
        For Each p In Traduttore.DividiVirgole(m.Groups("par").Value)
            If p.Trim() <> "" Then f.Parametri.Add(p.Trim().Split(" "c, ChrW(9))(0))
        Next
        For Each c In Traduttore.DividiVirgole(m.Groups("col").Value)
            Dim parti = c.Trim().Split(New Char() {" "c, ChrW(9)}, 2, StringSplitOptions.RemoveEmptyEntries)
            f.Colonne(parti(0).Trim("["c, "]"c)) = TipoColonna.Da(Regex.Replace(parti(1), "\s+(NOT\s+)?NULL\s*$", "", RegexOptions.IgnoreCase))
        Next
        Funzioni(f.Nome) = f
    End Sub

    Private Shared Function TraduciDdl(batch As String) As String
        Dim s As String = Traduttore.Traduci(batch)
        ' A datetime default is stored in the same text form as every other date.
        s = Regex.Replace(s, "(\bdatetime\b[^,\n]*?\bDEFAULT\s*\(\s*)'([^']*)'", Function(m) m.Groups(1).Value & "'" & TipoColonna.TestoData(TipoColonna.LeggiData(m.Groups(2).Value)) & "'", RegexOptions.IgnoreCase)
        s = Regex.Replace(s, "\bint\s+IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)\s+NOT\s+NULL\s+PRIMARY\s+KEY", "INTEGER PRIMARY KEY AUTOINCREMENT", RegexOptions.IgnoreCase)
        Return Regex.Replace(s, "\b(NON)?CLUSTERED\b", "", RegexOptions.IgnoreCase)
    End Function
End Class

Friend Module Traduttore

    Private ReadOnly reDbo As New Regex("(\[dbo\]|\bdbo)\.", RegexOptions.IgnoreCase)
    Private ReadOnly reConvert As New Regex("\bCONVERT\s*\(\s*(\w+\s*(\(\s*\w+\s*(,\s*\d+\s*)?\))?)\s*,", RegexOptions.IgnoreCase)
    ''' <summary>
    ''' Only a TOP right after the first SELECT of the text becomes LIMIT; SQL Server accepts TOP in
    ''' any SELECT, including subqueries.
    ''' </summary>
    Private ReadOnly reTop As New Regex("^(\s*SELECT\s+)TOP\s*\(?\s*(\d+)\s*\)?", RegexOptions.IgnoreCase)

    ''' <summary>
    ''' T-SQL to SQLite, outside string literals only.
    ''' </summary>
    Public Function Traduci(sql As String) As String
        Dim out As New Text.StringBuilder
        Dim i As Integer = 0
        While i < sql.Length
            Dim q As Integer = sql.IndexOf("'"c, i)
            If q < 0 Then q = sql.Length
            Dim commento As Integer = sql.IndexOf("--", i, StringComparison.Ordinal)
            If commento >= 0 AndAlso commento < q Then
                ' A comment is dropped up to the end of its line.
                out.Append(TraduciCodice(sql.Substring(i, commento - i)))
                i = sql.IndexOf(ChrW(10), commento)
                If i < 0 Then Exit While
                Continue While
            End If
            Dim parte As String = sql.Substring(i, q - i)
            ' N'...' is a plain literal in SQLite.
            If q < sql.Length AndAlso parte.Length > 0 AndAlso Char.ToUpperInvariant(parte(parte.Length - 1)) = "N"c AndAlso (parte.Length = 1 OrElse Not (Char.IsLetterOrDigit(parte(parte.Length - 2)) OrElse parte(parte.Length - 2) = "_"c)) Then
                parte = parte.Substring(0, parte.Length - 1)
            End If
            out.Append(TraduciCodice(parte))
            If q >= sql.Length Then Exit While
            Dim fine As Integer = q + 1
            Do
                fine = sql.IndexOf("'"c, fine)
                If fine < 0 Then fine = sql.Length - 1 : Exit Do
                If fine + 1 < sql.Length AndAlso sql(fine + 1) = "'"c Then fine += 2 Else Exit Do
            Loop
            out.Append(sql, q, fine - q + 1)
            i = fine + 1
        End While
        Dim s As String = out.ToString()
        Dim top As Match = reTop.Match(s)
        If top.Success Then s = reTop.Replace(s, "$1", 1).TrimEnd().TrimEnd(";"c) & " LIMIT " & top.Groups(2).Value
        Return s
    End Function

    Private Function TraduciCodice(s As String) As String
        s = reDbo.Replace(s, "")
        ' Statements that LINQ to SQL separates by a blank line only.
        s = Regex.Replace(s, "(\r?\n[ \t]*){2,}(?=(SELECT|INSERT|UPDATE|DELETE)\b)", ";" & vbLf, RegexOptions.IgnoreCase)
        s = Regex.Replace(s, "\bISNULL\s*\(", "IFNULL(", RegexOptions.IgnoreCase)
        s = Regex.Replace(s, "\bSCOPE_IDENTITY\s*\(\s*\)", "last_insert_rowid()", RegexOptions.IgnoreCase)
        Return reConvert.Replace(s, "CONVERT('$1',")
    End Function

    ''' <summary>
    ''' Splits at the commas that stand outside parentheses and literals.
    ''' </summary>
    Public Function DividiVirgole(s As String) As List(Of String)
        Dim parti As New List(Of String)
        Dim livello As Integer = 0, inizio As Integer = 0, inStringa As Boolean = False
        For i As Integer = 0 To s.Length - 1
            Select Case s(i)
                Case "'"c : inStringa = Not inStringa
                Case "("c : If Not inStringa Then livello += 1
                Case ")"c : If Not inStringa Then livello -= 1
                Case ","c
                    If Not inStringa AndAlso livello = 0 Then parti.Add(s.Substring(inizio, i - inizio)) : inizio = i + 1
            End Select
        Next
        parti.Add(s.Substring(inizio))
        Return parti
    End Function

    ''' <summary>
    ''' Replaces each call of a table-valued function by its SELECT, with the arguments in place of
    ''' the parameters, and gives the functions it met.
    ''' </summary>
    Public Function EspandiFunzioni(sql As String, catalogo As Catalogo, usate As List(Of FunzioneTabella)) As String
        For Each f In catalogo.Funzioni.Values
            Dim re As New Regex("(?<![\w.\]])\[?" & f.Nome & "\]?\s*\(", RegexOptions.IgnoreCase)
            Do
                Dim m As Match = re.Match(sql)
                If Not m.Success Then Exit Do
                Dim livello As Integer = 1, j As Integer = m.Index + m.Length, inStringa As Boolean = False
                While livello > 0
                    If sql(j) = "'"c Then inStringa = Not inStringa
                    If Not inStringa AndAlso sql(j) = "("c Then livello += 1
                    If Not inStringa AndAlso sql(j) = ")"c Then livello -= 1
                    j += 1
                End While
                Dim argomenti = DividiVirgole(sql.Substring(m.Index + m.Length, j - 1 - m.Index - m.Length))
                Dim corpo As String = f.Corpo
                For k As Integer = 0 To f.Parametri.Count - 1
                    ' A missing argument becomes NULL, whereas SQL Server rejects a table-valued
                    ' function call that supplies too few arguments.
                    Dim arg As String = If(k < argomenti.Count AndAlso argomenti(k).Trim() <> "", argomenti(k).Trim(), "NULL")
                    corpo = Regex.Replace(corpo, Regex.Escape(f.Parametri(k)) & "\b", "(" & arg.Replace("$", "$$") & ")", RegexOptions.IgnoreCase)
                Next
                sql = sql.Substring(0, m.Index) & "(" & corpo & ")" & sql.Substring(j)
                If Not usate.Contains(f) Then usate.Add(f)
            Loop
        Next
        Return sql
    End Function
End Module

''' <summary>
''' A result column's SQL Server type and its TDS form.
''' </summary>
Friend Class TipoColonna
    Public Enum Genere
        Int
        BigInt
        Bit
        [Decimal]
        Float
        DateTime
        NVarChar
    End Enum

    Public Tipo As Genere
    Public Precisione As Integer
    Public Scala As Integer

    Public Const FormatoData As String = "yyyy-MM-dd HH:mm:ss.fff"

    Public Shared Function TestoData(d As Date) As String
        Return d.ToString(FormatoData, CultureInfo.InvariantCulture)
    End Function

    Public Shared Function LeggiData(v As Object) As Date
        Return Date.Parse(v.ToString(), CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' From a declared type such as nvarchar(10), decimal(18,4) or datetime.
    ''' </summary>
    Public Shared Function Da(dichiarato As String) As TipoColonna
        Dim d As String = dichiarato.Trim().ToLowerInvariant()
        Dim m As Match = Regex.Match(d, "^(decimal|numeric)\s*\(\s*(\d+)\s*(,\s*(\d+)\s*)?\)")
        If m.Success Then Return New TipoColonna With {.Tipo = Genere.Decimal, .Precisione = CInt(m.Groups(2).Value), .Scala = If(m.Groups(4).Success, CInt(m.Groups(4).Value), 0)}
        If d.StartsWith("decimal") OrElse d.StartsWith("numeric") Then Return New TipoColonna With {.Tipo = Genere.Decimal, .Precisione = 18}
        If d.StartsWith("money") Then Return New TipoColonna With {.Tipo = Genere.Decimal, .Precisione = 19, .Scala = 4}
        If d.StartsWith("bigint") Then Return New TipoColonna With {.Tipo = Genere.BigInt}
        If d.StartsWith("int") OrElse d.StartsWith("smallint") OrElse d.StartsWith("tinyint") Then Return New TipoColonna With {.Tipo = Genere.Int}
        If d.StartsWith("bit") Then Return New TipoColonna With {.Tipo = Genere.Bit}
        If d.StartsWith("float") OrElse d.StartsWith("real") Then Return New TipoColonna With {.Tipo = Genere.Float}
        If d.Contains("date") Then Return New TipoColonna With {.Tipo = Genere.DateTime}
        Return New TipoColonna With {.Tipo = Genere.NVarChar}
    End Function

    ''' <summary>
    ''' For a computed column nothing declares: from the values it holds.
    ''' </summary>
    Public Shared Function DaValori(valori As IEnumerable(Of Object)) As TipoColonna
        Dim tipo As Genere = Genere.Int
        Dim visto As Boolean = False
        For Each v In valori
            If v Is DBNull.Value Then Continue For
            visto = True
            If TypeOf v Is String OrElse TypeOf v Is Byte() Then Return New TipoColonna With {.Tipo = Genere.NVarChar}
            If TypeOf v Is Double Then tipo = Genere.Float
            If TypeOf v Is Long AndAlso tipo = Genere.Int AndAlso (CLng(v) > Integer.MaxValue OrElse CLng(v) < Integer.MinValue) Then tipo = Genere.BigInt
        Next
        ' Types are guessed from the values returned, so an all-NULL or empty column comes out as
        ' nvarchar, whereas SQL Server types a computed column from its expression.
        Return New TipoColonna With {.Tipo = If(visto, tipo, Genere.NVarChar)}
    End Function

    Private ReadOnly Property LunghezzaDecimale As Integer
        Get
            Return If(Precisione <= 9, 4, If(Precisione <= 19, 8, If(Precisione <= 28, 12, 16)))
        End Get
    End Property

    Public Sub ScriviTipo(r As Risposta)
        Select Case Tipo
            Case Genere.Int : r.Byte1(&H26) : r.Byte1(4)
            Case Genere.BigInt : r.Byte1(&H26) : r.Byte1(8)
            Case Genere.Bit : r.Byte1(&H68) : r.Byte1(1)
            Case Genere.Float : r.Byte1(&H6D) : r.Byte1(8)
            Case Genere.DateTime : r.Byte1(&H6F) : r.Byte1(8)
            Case Genere.Decimal : r.Byte1(&H6C) : r.Byte1(17) : r.Byte1(CByte(Precisione)) : r.Byte1(CByte(Scala))
            Case Else : r.Byte1(&HE7) : r.Int16(8000) : r.Bytes({9, 4, &HD0, 0, &H34})
        End Select
    End Sub

    Public Sub ScriviValore(r As Risposta, v As Object)
        Dim nullo As Boolean = v Is DBNull.Value OrElse v Is Nothing
        Select Case Tipo
            Case Genere.NVarChar
                If nullo Then r.Int16(-1) : Return
                Dim testo As String = If(TypeOf v Is Double, CDbl(v).ToString(CultureInfo.InvariantCulture), Convert.ToString(v, CultureInfo.InvariantCulture))
                r.Int16(CShort(testo.Length * 2))
                r.Bytes(Text.Encoding.Unicode.GetBytes(testo))
                Return
        End Select
        If nullo Then r.Byte1(0) : Return
        Select Case Tipo
            Case Genere.Int : r.Byte1(4) : r.Int32(Convert.ToInt32(v, CultureInfo.InvariantCulture))
            Case Genere.BigInt : r.Byte1(8) : r.Int64(Convert.ToInt64(v, CultureInfo.InvariantCulture))
            Case Genere.Bit : r.Byte1(1) : r.Byte1(CByte(If(Convert.ToInt64(v, CultureInfo.InvariantCulture) <> 0, 1, 0)))
            Case Genere.Float : r.Byte1(8) : r.Bytes(BitConverter.GetBytes(Convert.ToDouble(v, CultureInfo.InvariantCulture)))
            Case Genere.DateTime
                Dim d As Date = LeggiData(v)
                Dim giorni As Integer = (d.Date - New Date(1900, 1, 1)).Days
                Dim tick As Long = CLng(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3))
                If tick >= 25920000 Then giorni += 1 : tick = 0
                r.Byte1(8) : r.Int32(giorni) : r.Int32(CInt(tick))
            Case Else
                Dim valore As Decimal = Math.Round(Convert.ToDecimal(v, CultureInfo.InvariantCulture), Scala, MidpointRounding.AwayFromZero)
                Dim magnitudo As New BigInteger(Math.Abs(valore) * CDec(Math.Pow(10, Scala)))
                Dim b(LunghezzaDecimale - 1) As Byte
                Dim m As Byte() = magnitudo.ToByteArray()
                Array.Copy(m, b, Math.Min(m.Length, b.Length))
                r.Byte1(CByte(b.Length + 1)) : r.Byte1(CByte(If(valore < 0, 0, 1))) : r.Bytes(b)
        End Select
    End Sub
End Class

''' <summary>
''' One client connection: its SQLite connection and its transaction.
''' </summary>
Friend Class Sessione
    Implements IDisposable

    Private ReadOnly mCatalogo As Catalogo
    Private ReadOnly mConn As SqliteConnection
    Private mTransazione As Long = 0
    Private Shared mContatore As Long = 0

    Public Sub New(catalogo As Catalogo)
        mCatalogo = catalogo
        mConn = New SqliteConnection(catalogo.ConnectionString)
        mConn.Open()
        mConn.CreateFunction("GETDATE", Function() TipoColonna.TestoData(Date.Now))
        mConn.CreateFunction(Of String, Object, Object)("CONVERT", Function(t, v) Converti(t, v, Nothing), isDeterministic:=True)
        mConn.CreateFunction(Of String, Object, Object, Object)("CONVERT", Function(t, v, s) Converti(t, v, s), isDeterministic:=True)
        mConn.CreateFunction(Of Object, Object)("LEN", Function(v) If(v Is Nothing OrElse v Is DBNull.Value, DBNull.Value, CObj(CLng(v.ToString().TrimEnd().Length))), isDeterministic:=True)
    End Sub

    ''' <summary>
    ''' CONVERT(type, value[, style]) for the types and date styles the SQL uses.
    ''' </summary>
    Private Shared Function Converti(tipo As String, v As Object, stile As Object) As Object
        If v Is Nothing OrElse v Is DBNull.Value Then Return DBNull.Value
        Dim t As String = tipo.ToLowerInvariant()
        If t.StartsWith("int") OrElse t.StartsWith("bigint") OrElse t.StartsWith("smallint") Then Return CLng(Math.Truncate(Convert.ToDouble(v, CultureInfo.InvariantCulture)))
        ' Decimal and money conversions give a double here, so they can lose exact digits that SQL
        ' Server's decimal keeps.
        If t.StartsWith("decimal") OrElse t.StartsWith("numeric") OrElse t.StartsWith("float") OrElse t.StartsWith("money") Then Return Convert.ToDouble(v, CultureInfo.InvariantCulture)
        If t.Contains("date") Then Return TipoColonna.TestoData(TipoColonna.LeggiData(v))
        Dim testo As String = Convert.ToString(v, CultureInfo.InvariantCulture)
        If stile IsNot Nothing Then
            Dim d As Date = TipoColonna.LeggiData(v)
            Select Case Convert.ToInt32(stile, CultureInfo.InvariantCulture)
                Case 102 : testo = d.ToString("yyyy.MM.dd", CultureInfo.InvariantCulture)
                Case 103 : testo = d.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                Case 108 : testo = d.ToString("HH:mm:ss", CultureInfo.InvariantCulture)
                Case 112 : testo = d.ToString("yyyyMMdd", CultureInfo.InvariantCulture)
                ' Any style other than these four gives "yyyy-MM-dd HH:mm:ss", whereas SQL Server
                ' formats each style in its own way.
                Case Else : testo = d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
            End Select
        End If
        Dim lunghezza As Match = Regex.Match(t, "\(\s*(\d+)\s*\)")
        ' A target type with no length is not cut, whereas SQL Server's CONVERT to varchar or
        ' nvarchar without a length truncates to 30 characters.
        If lunghezza.Success AndAlso testo.Length > CInt(lunghezza.Groups(1).Value) Then testo = testo.Substring(0, CInt(lunghezza.Groups(1).Value))
        Return testo
    End Function

    Public Sub Batch(sql As String, r As Risposta)
        Esegui(sql, New List(Of KeyValuePair(Of String, Object)), r, False)
    End Sub

    ''' <summary>
    ''' sp_executesql: the statement, the declarations, then one value per declared name.
    ''' </summary>
    Public Sub Rpc(rpc As LettoreRpc, r As Risposta)
        ' Stored procedures other than sp_executesql are answered with an error, whereas SQL
        ' Server would run them.
        If rpc.Procedura <> "sp_executesql" Then
            r.Errore("Procedura non gestita: " & rpc.Procedura)
            r.Done(2, 0, 0, &HFE)
            Return
        End If
        Esegui(rpc.Parametri(0).Value.ToString(), rpc.Parametri.Skip(2).ToList(), r, True)
        r.Byte1(&H79) : r.Int32(0)
        r.Done(0, 0, 0, &HFE)
    End Sub

    Private Sub Esegui(sql As String, parametri As List(Of KeyValuePair(Of String, Object)), r As Risposta, rpc As Boolean)
        Dim token As Byte = CByte(If(rpc, &HFF, &HFD))
        Dim usate As New List(Of FunzioneTabella)
        Dim risposta As New Risposta
        Try
            Using cmd = mConn.CreateCommand()
                cmd.CommandText = EspandiFunzioni(Traduci(sql), mCatalogo, usate)
                For Each p In parametri
                    cmd.Parameters.AddWithValue(p.Key, p.Value)
                Next
                Using rd = cmd.ExecuteReader()
                    Do
                        If rd.FieldCount > 0 Then ScriviRisultato(rd, usate, risposta, token)
                    Loop While rd.NextResult()
                    If rd.RecordsAffected >= 0 Then
                        risposta.Done(&H10, 0, rd.RecordsAffected, token)
                    ElseIf Not rpc Then
                        risposta.Done(0, 0, 0, token)
                    End If
                End Using
            End Using
            r.Bytes(risposta.Contenuto)
        Catch ex As Exception
            r.Errore(ex.Message)
            r.Done(2, 0, 0, token)
        End Try
    End Sub

    Private Sub ScriviRisultato(rd As SqliteDataReader, usate As List(Of FunzioneTabella), r As Risposta, token As Byte)
        Dim righe As New List(Of Object())
        While rd.Read()
            Dim riga(rd.FieldCount - 1) As Object
            rd.GetValues(riga)
            righe.Add(riga)
        End While
        Dim tipi(rd.FieldCount - 1) As TipoColonna
        r.Byte1(&H81)
        r.Int16(CShort(rd.FieldCount))
        For i As Integer = 0 To rd.FieldCount - 1
            Dim nome As String = rd.GetName(i)
            Dim dichiarato As String = rd.GetDataTypeName(i)
            Dim f = usate.FirstOrDefault(Function(u) u.Colonne.ContainsKey(nome))
            If f IsNot Nothing Then
                tipi(i) = f.Colonne(nome)
            ElseIf Not {"INTEGER", "REAL", "TEXT", "BLOB", ""}.Contains(dichiarato) Then
                tipi(i) = TipoColonna.Da(dichiarato)
            ElseIf mCatalogo.ColonneTabelle.ContainsKey(nome) Then
                tipi(i) = mCatalogo.ColonneTabelle(nome)
            Else
                Dim colonna As Integer = i
                tipi(i) = TipoColonna.DaValori(righe.Select(Function(x) x(colonna)))
            End If
            r.Int32(0)
            r.Int16(1)
            tipi(i).ScriviTipo(r)
            r.BVarChar(nome)
        Next
        For Each riga In righe
            r.Byte1(&HD1)
            For i As Integer = 0 To riga.Length - 1
                tipi(i).ScriviValore(r, riga(i))
            Next
        Next
        r.Done(&H11, &HC1, righe.Count, token)
    End Sub

    ''' <summary>
    ''' Transaction-manager requests: 5 begin, 7 commit, 8 rollback.
    ''' </summary>
    Public Sub Transazione(payload As Byte(), da As Integer, r As Risposta)
        Dim richiesta As Integer = BitConverter.ToUInt16(payload, da)
        Try
            Select Case richiesta
                Case 5
                    ' The isolation level and name carried in the begin request are ignored;
                    ' SQLite's default BEGIN is used.
                    Comando("BEGIN")
                    mTransazione = Threading.Interlocked.Increment(mContatore)
                    r.EnvChangeBinario(8, BitConverter.GetBytes(mTransazione), {})
                Case 7, 8
                    If mTransazione <> 0 Then Comando(If(richiesta = 7, "COMMIT", "ROLLBACK"))
                    r.EnvChangeBinario(CByte(If(richiesta = 7, 9, 10)), {}, BitConverter.GetBytes(mTransazione))
                    mTransazione = 0
                ' Promoting a transaction to a distributed one, and save points, are not handled
                ' here and end in an error.
                Case Else
                    Throw New NotSupportedException("Richiesta di transazione non gestita: " & richiesta)
            End Select
            r.Done(0, 0, 0, &HFD)
        Catch ex As Exception
            r.Errore(ex.Message)
            r.Done(2, 0, 0, &HFD)
        End Try
    End Sub

    Private Sub Comando(sql As String)
        Using cmd = mConn.CreateCommand()
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If mTransazione <> 0 Then
            Try
                Comando("ROLLBACK")
            Catch
            End Try
        End If
        mConn.Dispose()
    End Sub
End Class
