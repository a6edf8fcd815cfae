' Validates Italian tax codes, VAT numbers, postal codes, phone numbers and e-mail addresses. Each
' list-returning check stops at its first problem, so the list holds zero or one Italian message,
' and an empty list means the value passed. The tax code and VAT checks test presence, then length
' against the public constants, then allowed characters, and finally recompute the check character
' from the preceding ones. The e-mail check returns a Boolean instead.
Imports System.Text.RegularExpressions
Namespace fendalia.common
Public Class ValidaFormato
    Public Const LEN_CF As Integer = 16
    Public Const LEN_PIVA As Integer = 11
    Public Const LEN_CAP As Integer = 5

    Public Shared Function CheckCodiceFiscale(ByVal CodiceFiscale As String) As List(Of String)
        Dim elencoErrori As List(Of String) = New List(Of String)
        If CodiceFiscale Is Nothing Then
            elencoErrori.Add("Codice Fiscale non inserito.")
            Return elencoErrori
        End If

        If (CodiceFiscale.Length <> LEN_CF) Then
            elencoErrori.Add("La lunghezza del Codice Fiscale non è corretta:" + vbCrLf + "il Codice Fiscale dovrebbe essere lungo " & LEN_CF & " caratteri.")
            Return elencoErrori
        End If

        Dim i As Integer, s As Integer
        Dim c As Char
        Dim cf() As Char
        Dim pari() As Integer = New Integer(25) {0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24, 25}
        ' Both tables are indexed by letter position 0-25: pari maps each letter to its own index,
        ' and dispari gives the value used at even zero-based indexes.
        Dim dispari() As Integer = New Integer(25) {1, 0, 5, 7, 9, 13, 15, 17, 19, 21, 2, 4, 18, 20, 11, 3, 6, 8, 12, 14, 16, 10, 22, 25, 24, 23}

        ' conversione in maiuscolo
        CodiceFiscale = CodiceFiscale.ToUpper
        ' estrazione della sequenza di caratteri
        cf = CodiceFiscale.ToCharArray()

        ' sostituzione gli omocodici di x
        For i = 6 To 14
            Select Case i
                Case 8, 11
                    'sono da tralasciare perchè corrispondono a lettere
                Case Else
                    ' A letter from LMNPQRSTUV found here is replaced by its index written as a
                    ' digit, so L becomes 0 and V becomes 9.
                    s = "LMNPQRSTUV".IndexOf(cf(i))
                    If (s <> -1) Then
                        cf(i) = s.ToString.ToCharArray()(0)
                    End If
            End Select
        Next

        ' calcolo del codice di controllo
        Dim ret As Boolean = True

        s = 0
        cf = CodiceFiscale.ToCharArray

        ' The first 15 characters must be letters or digits; any other character returns a
        ' message.
        For i = 0 To 14

            c = cf(i) 'carattere da controllare alla posizione i

            ' conversione del carattere da elaborare se numerico (0->A, 1->B,...)
            Dim x As Integer = "0123456789".IndexOf(c)
            ' A digit becomes the letter at the same index (0 to A, 9 to J), so a single table
            ' lookup serves both; for example, '3' becomes 'D', index 3.
            If x <> -1 Then
                c = "ABCDEFGHIJKLMNOPQRSTUVWXYZ".Substring(x, 1).ToCharArray()(0)
            End If

            x = "ABCDEFGHIJKLMNOPQRSTUVWXYZ".IndexOf(c)
            If x = -1 Then
                elencoErrori.Add("Il Codice Fiscale contiene dei caratteri non ammessi:" + vbCrLf + "il Codice Fiscale dovrebbe contenere solo lettere e cifre.")
                Return elencoErrori
            End If

            ' i is zero-based, so i = 0, 2, ... are the first, third, ... characters; 'B' at i = 0
            ' adds dispari(1) = 0, while at i = 1 it adds pari(1) = 1.
            If (i Mod 2 = 0) Then ' posizione dispari
                x = dispari(x)
            Else ' posizione pari
                x = pari(x)
            End If

            ' passaggio 2: somma alla variabile accumulo s di ogni codice del carattere da elaborare.

            s = s + x

            ' passaggio 3: dividi l'accumulo per il modulo 26: il carattere di controllo da cercare
            ' nella tabella ASCII


        Next

        ' The 16th character must be the letter at s Mod 26; for example, s = 27 gives index 1, so
        ' it must be 'B'. The earlier length test guarantees that index 15 exists.
        ret = ("ABCDEFGHIJKLMNOPQRSTUVWXYZ".Substring(s Mod 26, 1) = CodiceFiscale.Substring(15, 1))

        If (ret = False) Then
            elencoErrori.Add("Il Codice Fiscale non è valido: " + vbCrLf + "il codice di controllo non corrisponde.")
        End If
        Return elencoErrori
    End Function

    Public Shared Function CheckPIVA(ByVal piva As String) As List(Of String)
        Dim elencoErrori As List(Of String) = New List(Of String)
        If piva Is Nothing Then
            elencoErrori.Add("Partita IVA non inserita.")
            Return elencoErrori
        End If

        If (piva.Length <> LEN_PIVA) Then
            elencoErrori.Add("La lunghezza della partita IVA non è corretta:" + vbCrLf + "la partita IVA dovrebbe essere lunga " & LEN_PIVA & "  caratteri.")
            Return elencoErrori
        End If

        ' Because the length is already fixed at 11, a match means exactly 11 digits, so the CInt
        ' calls below cannot fail.
        Dim pattern As Regex = New Regex("^[0-9]+$", RegexOptions.IgnoreCase)
        If (Not (pattern.IsMatch(piva))) Then
            elencoErrori.Add("La partita IVA contiene dei caratteri non ammessi:" + vbCrLf + "la partita IVA dovrebbe contenere solo cifre.")
            pattern = Nothing
            Return elencoErrori
        End If

        pattern = Nothing

        Dim s As Integer = 0
        Dim c1 As Integer, c2 As Integer
        Dim n As Integer = 1

        ' n takes the one-based values 1, 3, 5, 7, 9: digits at odd positions are added as they
        ' are, and those at even positions are doubled and reduced by 9 when above 9, so 7 becomes
        ' 14 and then 5.
        Do While (n <= 9)
            c1 = CInt(Mid(piva, n, 1))
            c2 = (CInt(Mid(piva, n + 1, 1)) * 2)
            If (c2 > 9) Then
                c2 = c2 - 9
            End If
            s = (s + (c1 + c2))
            n = n + 2
        Loop

        ' The 11th digit must equal (10 - s Mod 10) Mod 10; s = 23 requires 7, while s = 30 gives
        ' 10 Mod 10 = 0.
        If ((10 - (s Mod 10)) Mod 10) <> CInt(Right(piva, 1)) Then
            elencoErrori.Add("La partita IVA non è valida: " + vbCrLf + "il codice di controllo non corrisponde.")
        End If
        Return elencoErrori
    End Function

    ''' <summary>
    ''' Unlike the Shared checks, this one and the two after it need an instance. The address needs
    ''' a local part of at least two characters that starts with a letter, and a domain ending in a
    ''' dot and a letters-only suffix; Nothing makes Regex.Match throw.
    ''' </summary>
    Public Function CheckEmailAddress(ByVal emailAddress As String) As Boolean
        Dim pattern As String = "^[a-zA-Z][\w\.-]*[a-zA-Z0-9]" + "@[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]\.[a-zA-Z][a-zA-Z\.]*[a-zA-Z]$"
        Dim emailAddressMatch As Match = Regex.Match(emailAddress, pattern)
        If emailAddressMatch.Success Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function CheckCAP(ByVal cap As String) As List(Of String)
        Dim elencoErrori As List(Of String) = New List(Of String)
        If cap Is Nothing Then
            elencoErrori.Add("CAP non inserito.")
            Return elencoErrori
        End If

        If (cap.Length <> LEN_CAP) Then
            elencoErrori.Add("La lunghezza del CAP non è corretta:" + vbCrLf + "il CAP dovrebbe essere lungo " & LEN_CAP & "  caratteri.")
            Return elencoErrori
        End If

        If (Regex.IsMatch(cap, "^[0-9]+$") = False) Then
            elencoErrori.Add("Il CAP contiene dei caratteri non ammessi:" + vbCrLf + "il CAP dovrebbe contenere solo cifre.")
        End If

        Return elencoErrori
    End Function


    Public Function CheckNrTelefonico(ByVal nrTel As String) As List(Of String)
        Dim elencoErrori As List(Of String) = New List(Of String)
        If nrTel Is Nothing Then
            elencoErrori.Add("N. telefono/fax non inserito.")
            Return elencoErrori
        End If

        Dim ret As Boolean = True
        ' The allowed set is the digits plus / - ( ); spaces and + are not in it, so "06 1234" is
        ' rejected, while an empty string has nothing to test and passes.
        Dim consentiti As String = "0123456789-/-()"

        For Each c As Char In nrTel
            If (Not consentiti.Contains(c)) Then
                ret = False
                Exit For
            End If
        Next

        If (ret = False) Then
            elencoErrori.Add("Il n. telefonico contiene dei caratteri non ammessi:" + vbCrLf + "il n. telefonico dovrebbe contenere solo cifre o caratteri /-().")
        End If

        Return elencoErrori
    End Function
End Class

End Namespace
