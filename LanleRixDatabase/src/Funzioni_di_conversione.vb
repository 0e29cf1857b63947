' Helper routines for building SQL text and handling dates and identities. They cover date and
' byte-array comparison, overlap and trimming of time intervals, hex conversion between strings
' and byte arrays, extraction of a domain from a user name, and formatting of numbers, times,
' strings and booleans as SQL literals. The functions keep no state. StringToBinary relies on
' StringaToByte's sibling StringToByte, BinaryToString and BinaryToSQLString rely on ByteToString,
' EstraiDominioDaUtente dispatches to the three extraction helpers, and both TimeToSQLString
' overloads rely on FormattaNumero.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports LanleRix.Localization.IT
Imports LanleRix.ApplicationLog

Friend Module Funzioni_di_conversione

#Region "Funzione di comparazione tra due date"
    ''' <summary>
    ''' Compares only year, month and day, ignoring the time of day: two values on the same day at
    ''' 23:00 and at 01:00 give 0. Year is checked first, then month, then day, returning 1 when
    ''' Data1 is on a later day and -1 when earlier.
    ''' </summary>
    Public Function ComparazioneEsattaDate(ByVal Data1 As Date, ByVal Data2 As Date) As Integer
        If Year(Data1) = Year(Data2) Then
            If Month(Data1) = Month(Data2) Then
                If Day(Data1) = Day(Data2) Then
                    Return 0
                Else
                    If Day(Data1) > Day(Data2) Then
                        Return 1
                    Else
                        Return -1
                    End If
                End If
            Else
                If Month(Data1) > Month(Data2) Then
                    Return 1
                Else
                    Return -1
                End If
            End If
        Else
            If Year(Data1) > Year(Data2) Then
                Return 1
            Else
                Return -1
            End If
        End If
    End Function
#End Region

#Region "Funzione di comparazione tra due array di bytes"
    ''' <summary>
    ''' Byte-by-byte equality: Nothing on either side gives False, even when both are Nothing, while
    ''' two empty arrays give True because the loop never runs and the initial True stands.
    ''' </summary>
    Public Function ComparazioneEsattaBinari(ByVal Valore1 As Byte(), ByVal Valore2 As Byte()) As Boolean
        ComparazioneEsattaBinari = True
        If Valore1 Is Nothing Or Valore2 Is Nothing Then
            ComparazioneEsattaBinari = False
        ElseIf Valore1.Length = 0 And Valore2.Length <> 0 Or Valore1.Length <> 0 And Valore2.Length = 0 Then
            ComparazioneEsattaBinari = False
        ElseIf Valore1.Length <> Valore2.Length Then
            ComparazioneEsattaBinari = False
        Else
            ' Reached only with arrays of equal length, so indexing both is in range; the loop
            ' stops at the first differing byte.
            For i As Long = 0 To Valore1.Length - 1
                If Valore1(i) <> Valore2(i) Then
                    ComparazioneEsattaBinari = False
                    Exit For
                End If
            Next
        End If
    End Function
#End Region

#Region "Funzioni di gestione dei periodi scoperti"
    ''' <summary>
    ''' Endpoints are inclusive, so periods that only touch count as overlapping: coverage 08:00 to
    ''' 12:00 and suspension 12:00 to 14:00 give True. The two tests catch the suspension starting
    ''' inside the coverage and the coverage starting inside the suspension.
    ''' </summary>
    Public Function PeriodiSovrapposti(ByVal DataOraInizioCopertura As Date, ByVal DataOraFineCopertura As Date, ByVal DataOraInizioSospensione As Date, ByVal DataOraFineSospensione As Date) As Boolean
        PeriodiSovrapposti = False

        If DataOraInizioCopertura <= DataOraInizioSospensione And DataOraInizioSospensione <= DataOraFineCopertura Then
            PeriodiSovrapposti = True
        End If

        If DataOraInizioSospensione <= DataOraInizioCopertura And DataOraInizioCopertura <= DataOraFineSospensione Then
            PeriodiSovrapposti = True
        End If
    End Function

    ''' <summary>
    ''' Shrinks the coverage interval in place to remove a suspension. The four cases are tested in
    ''' sequence on the already updated values, so an earlier adjustment can change which later case
    ''' matches. Example: coverage 08:00 to 12:00 with suspension 10:00 to 12:00 matches the first
    ''' case and becomes 08:00 to 10:00, after which no later case matches.
    ''' </summary>
    Public Sub RicalcolaCopertura(ByRef InizioCopertura As Date, ByRef FineCopertura As Date, ByVal InizioSospensione As Date, ByVal FineSospensione As Date)
        Dim Minuti As Integer = 0

        ' Suspension starts inside the coverage and runs to or past its end: the coverage is cut
        ' at the suspension start.
        If InizioCopertura <= InizioSospensione And InizioSospensione <= FineCopertura And FineCopertura <= FineSospensione Then
            FineCopertura = InizioSospensione
        End If

        ' Suspension covers the start of the coverage: the coverage now begins where the
        ' suspension ends.
        If InizioCopertura >= InizioSospensione And InizioCopertura <= FineSospensione And FineCopertura >= FineSospensione Then
            InizioCopertura = FineSospensione
        End If

        ' Suspension lies wholly inside the coverage: the end is pulled back by the suspension
        ' length, so 08:00 to 12:00 with 09:00 to 10:00 loses 60 minutes and becomes 08:00 to
        ' 11:00.
        If InizioCopertura <= InizioSospensione And FineSospensione <= FineCopertura Then
            Minuti = DateDiff(DateInterval.Minute, InizioSospensione, FineSospensione)
            FineCopertura = DateAdd(DateInterval.Minute, -Minuti, FineCopertura)
        End If

        ' Coverage lies wholly inside the suspension: the start is moved onto the end, leaving a
        ' zero-length interval.
        If InizioCopertura >= InizioSospensione And FineCopertura <= FineSospensione Then
            InizioCopertura = FineCopertura
        End If

    End Sub

    ''' <summary>
    ''' Counts from Monday, so Monday gives 1 and Sunday gives 7.
    ''' </summary>
    Public Function GiornoSettimana(ByVal DataOggi As Date) As Integer
        GiornoSettimana = DatePart(DateInterval.Weekday, DataOggi, FirstDayOfWeek.Monday)
    End Function
#End Region

#Region "Funzione di verifica giornata lavorativa"
    Public Function WorkingDay(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDFornitore As SqlGuid, ByVal SIDContratto As SqlGuid, ByVal SIDCopertura As SqlGuid, ByVal DataGiorno As SqlDateTime) As SqlBoolean
        Return True
    End Function
#End Region

#Region "Funzioni di conversione da stringa a binary e viceversa"
    ''' <summary>
    ''' Parses a hex string, with or without a 0x or 0X prefix, two characters per byte. An odd
    ''' length leaves a single final character, which becomes the high nibble of the last byte:
    ''' "ABC" gives 0xAB, 0xC0. An empty string gives an empty array, since the upper bound works
    ''' out to -1.
    ''' </summary>
    Public Function StringToBinary(ByVal Stringa As String) As Byte()
        Dim CampoBinary As Byte()
        Dim ArrayIndexMax As Integer
        Dim ByteStringa As String

        If UCase(Left(Stringa, 2)) = "0X" Then
            Stringa = Right(Stringa, Len(Stringa) - 2)
        End If

        ' Half the length rounded up is the byte count: 4 characters give 2 bytes, and 3
        ' characters also give 2.
        ArrayIndexMax = Int((Len(Stringa) + 1) / 2) - 1

        ReDim CampoBinary(ArrayIndexMax)

        For i As Long = 1 To Len(Stringa) Step 2
            ByteStringa = Mid(Stringa, i, 2)
            ' i is always odd, so (i - 1) / 2 is a whole index: 1 maps to 0, 3 maps to 1.
            CampoBinary((i - 1) / 2) = StringToByte(ByteStringa)
        Next

        Return CampoBinary
    End Function

    ''' <summary>
    ''' Converts up to two hex digits, case-insensitively, with the first digit as the high nibble:
    ''' "1f" gives 1 * 16 + 15 = 31. Characters other than A to F go through Val, so a non-digit or
    ''' a missing second character counts as 0.
    ''' </summary>
    Public Function StringToByte(ByVal StringaHex As String) As Byte
        Dim int1 As Byte
        Dim int2 As Byte
        Dim res As Byte
        Dim StringValue As String

        StringaHex = UCase(StringaHex)

        If Left(StringaHex, 2) = "0X" Then
            StringaHex = Right(StringaHex, Len(StringaHex) - 2)
        End If

        StringValue = Mid(StringaHex, 1, 1)

        Select Case StringValue
            Case "A"
                int1 = 10
            Case "B"
                int1 = 11
            Case "C"
                int1 = 12
            Case "D"
                int1 = 13
            Case "E"
                int1 = 14
            Case "F"
                int1 = 15
            Case Else
                int1 = Val(Mid(StringaHex, 1, 1))
        End Select

        StringValue = Mid(StringaHex, 2, 1)

        Select Case StringValue
            Case "A"
                int2 = 10
            Case "B"
                int2 = 11
            Case "C"
                int2 = 12
            Case "D"
                int2 = 13
            Case "E"
                int2 = 14
            Case "F"
                int2 = 15
            Case Else
                int2 = Val(Mid(StringaHex, 2, 1))
        End Select

        ' The largest result, from "FF", is 15 * 16 + 15 = 255, which still fits in a Byte.
        res = int2 + int1 * 16

        Return res
    End Function

    ''' <summary>
    ''' Two uppercase hex digits, left-padded with zero: 10 gives "0A", 255 gives "FF".
    ''' </summary>
    Public Function ByteToString(ByVal CampoByte As Byte) As String
        Return Right("00" & Hex(CampoByte), 2)
    End Function
#End Region

#Region "Funzioni di estrazione Dominio da Utente"
    Public Function EstraiDominioDaUtente(ByVal StringaUtente As String) As String
        Dim NetBIOS As String = ""

        If (StringaUtente.Contains("\") Or StringaUtente.Contains("/")) Then
            'DOMINIO\utente
            NetBIOS = EstraiDominioNetBIOSDaUtenteNetBIOS(StringaUtente)
        ElseIf StringaUtente.Contains("@") Then
            'utente@dominio
            NetBIOS = EstraiDominioNetBIOSDaDominioHost(EstraiDominioHostDaUtenteSMTP(StringaUtente))
        Else
            NetBIOS = ""
        End If

        Return NetBIOS
    End Function

    ''' <summary>
    ''' Collects characters up to the first slash or backslash; with no separator the whole string
    ''' is returned.
    ''' </summary>
    Public Function EstraiDominioNetBIOSDaUtenteNetBIOS(ByVal StringaUtente As String) As String
        Dim car As String
        Dim s As String = ""

        For i As Int32 = 1 To Len(StringaUtente)
            car = Mid(StringaUtente, i, 1)
            If car = "\" Or car = "/" Then
                Exit For
            End If
            s &= car
        Next

        Return s
    End Function

    Public Function EstraiDominioHostDaUtenteSMTP(ByVal StringaUtente As String) As String
        Dim car As String
        Dim s As String = ""
        Dim Trovato As Boolean = False

        For i As Int32 = 1 To Len(StringaUtente)
            car = Mid(StringaUtente, i, 1)
            If car = "@" Then
                Trovato = True
            End If
            If Trovato = True And car <> "@" Then
                s &= car
            End If
        Next

        Return s
    End Function

    ''' <summary>
    ''' Keeps the characters before the first dot: "dominio.it" gives "dominio"; with no dot the
    ''' whole string is returned.
    ''' </summary>
    Public Function EstraiDominioNetBIOSDaDominioHost(ByVal StringaDominio As String) As String
        Dim car As String
        Dim s As String = ""

        For i As Int32 = 1 To Len(StringaDominio)
            car = Mid(StringaDominio, i, 1)
            If car = "." Then
                Exit For
            End If
            s &= car
        Next

        Return s
    End Function
#End Region

#Region "Funzioni di conversione Array of byte in stringa"
    ''' <summary>
    ''' Concatenates two hex digits per byte with no prefix: {10, 255} gives "0AFF". Nothing gives
    ''' "0", while an empty array gives an empty string.
    ''' </summary>
    Public Function BinaryToString(ByVal ValoreBinario As Byte()) As String
        Dim StringaRitorno As New Text.StringBuilder

        If ValoreBinario Is Nothing Then
            StringaRitorno.Append("0")
        Else
            For i As Long = 0 To ValoreBinario.Length - 1
                StringaRitorno.Append(ByteToString(ValoreBinario(i)))
            Next
        End If
        Return StringaRitorno.ToString
    End Function

    ''' <summary>
    ''' Produces a SQL Server binary literal: {10, 255} gives "0x0AFF", Nothing gives "0x0", and an
    ''' empty array gives "0x".
    ''' </summary>
    Public Function BinaryToSQLString(ByVal ValoreBinario As Byte()) As String
        Dim Valore As String = "0x0"
        If ValoreBinario IsNot Nothing Then
            Valore = "0x" & BinaryToString(ValoreBinario)
        End If
        Return Valore
    End Function
#End Region

#Region "Funzioni di formattazione l'ora in una stringa per le query (SqlDateTime)"
    ''' <summary>
    ''' Builds an ODBC timestamp escape of the form { ts 'yyyy-MM-dd HH:mm:ss' }, each part
    ''' zero-padded by FormattaNumero, so 9:05:03 in the morning appears as 09:05:03. Fractions of a
    ''' second are dropped, and the initial value is always replaced.
    ''' </summary>
    Public Function TimeToSQLString(ByVal Tempo As DateTime) As String
        Dim StringaRitorno As String = "{ ts '1800-01-01 00:00:00' }"

        StringaRitorno = "{ ts '"
        StringaRitorno &= FormattaNumero(Tempo.Year, 4) & "-"
        StringaRitorno &= FormattaNumero(Tempo.Month, 2) & "-"
        StringaRitorno &= FormattaNumero(Tempo.Day, 2) & " "
        StringaRitorno &= FormattaNumero(Tempo.Hour, 2) & ":"
        StringaRitorno &= FormattaNumero(Tempo.Minute, 2) & ":"
        StringaRitorno &= FormattaNumero(Tempo.Second, 2) & "' }"

        Return StringaRitorno
    End Function
    ''' <summary>
    ''' Same output for a SqlDateTime, which is converted to Date first.
    ''' </summary>
    Public Function TimeToSQLString(ByVal Tempo As SqlDateTime) As String
        Dim StringaRitorno As String = "{ ts '1800-01-01 00:00:00' }"

        With CDate(Tempo)
            StringaRitorno = "{ ts '"
            StringaRitorno &= FormattaNumero(.Year, 4) & "-"
            StringaRitorno &= FormattaNumero(.Month, 2) & "-"
            StringaRitorno &= FormattaNumero(.Day, 2) & " "
            StringaRitorno &= FormattaNumero(.Hour, 2) & ":"
            StringaRitorno &= FormattaNumero(.Minute, 2) & ":"
            StringaRitorno &= FormattaNumero(.Second, 2) & "' }"
        End With

        Return StringaRitorno
    End Function
#End Region

#Region "Funzione di formattazione dei numeri"
    ''' <summary>
    ''' Str puts a leading space before non-negative numbers, which Trim removes; the zero prefix
    ''' then pads the digits and Right keeps the last Zeri characters. So (7, 4) gives "0007", and
    ''' (12345, 2) keeps only "45".
    ''' </summary>
    Public Function FormattaNumero(ByVal Numero As Integer, ByVal Zeri As Short) As String
        Dim StringaZeri As String = "000000000000000000000"
        Dim NumeroFormattato As String

        NumeroFormattato = Right(StringaZeri & Trim(Str(Numero)), Zeri)

        Return NumeroFormattato
    End Function

    ''' <summary>
    ''' Pads an already formatted string the same way, with no trimming: ("42", 5) gives "00042".
    ''' </summary>
    Public Function FormattaNumeroStringa(ByVal NumeroStringa As String, ByVal Zeri As Short) As String
        Dim StringaZeri As String = "000000000000000000000"
        Dim NumeroFormattato As String

        NumeroFormattato = Right(StringaZeri & NumeroStringa, Zeri)

        Return NumeroFormattato
    End Function

    ''' <summary>
    ''' Decimal.ToString follows the current culture, so under a culture with a decimal comma 3.5
    ''' prints as "3,5". Every comma is turned into a dot to give the SQL form "3.5".
    ''' </summary>
    Public Function FormattaDecimalPerQuerySQL(ByVal Numero As Decimal) As String
        Dim NumeroFormattato As String = ""
        Dim NumeroString As String

        NumeroString = ""
        NumeroString = Numero.ToString

        For i As Integer = 1 To Len(NumeroString)
            If Mid(NumeroString, i, 1) = "," Then
                NumeroFormattato &= "."
            Else
                NumeroFormattato &= Mid(NumeroString, i, 1)
            End If
        Next

        Return NumeroFormattato
    End Function

#End Region

#Region "Funzioni di formattazione Stringa per Query SQL"
    ''' <summary>
    ''' Trims the input, then doubles every single quote so the text can sit inside a SQL string
    ''' literal: " l'ora " gives "l''ora".
    ''' </summary>
    Public Function OLD_FormattaStringaPerQuerySQL(ByVal Stringa As String) As String
        Dim StringaRitorno As String = ""
        Dim Carattere2Carattere As String

        Stringa = Trim(Stringa)
        For i As Integer = 1 To Len(Stringa)
            Carattere2Carattere = Mid(Stringa, i, 1)
            If Carattere2Carattere <> "'" Then
                StringaRitorno &= Carattere2Carattere
            Else
                StringaRitorno &= "''"
            End If
        Next

        Return StringaRitorno
    End Function

    ''' <summary>
    ''' Doubles every single quote without trimming, building the result in a StringBuilder: "l'ora"
    ''' gives "l''ora", and surrounding spaces are kept.
    ''' </summary>
    Public Function FormattaStringaPerQuerySQL(ByVal Stringa As String) As String
        Dim StringaRitorno As New Text.StringBuilder
        Dim Carattere2Carattere As String

        For i As Integer = 1 To Stringa.Length
            Carattere2Carattere = Mid(Stringa, i, 1)
            If Carattere2Carattere <> "'" Then
                StringaRitorno.Append(Carattere2Carattere)
            Else
                StringaRitorno.Append("''")
            End If
        Next

        Return StringaRitorno.ToString
    End Function
#End Region

#Region "Funzioni conversione tipi di dato"
    ''' <summary>
    ''' Maps True to "1" and False to "0" as SQL bit values.
    ''' </summary>
    Public Function FormattaBooleanPerQuerySQL(ByVal VeroFalso As Boolean) As String
        If VeroFalso Then
            Return "1"
        End If
        Return "0"
    End Function
#End Region

End Module
