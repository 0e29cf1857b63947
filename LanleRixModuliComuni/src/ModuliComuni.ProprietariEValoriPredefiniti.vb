' Reads stored database values and converts between byte arrays and hexadecimal text. The values
' are owner identifiers, plan-type versions, default supplier, contract and support-group
' identifiers, and permission flags for problem types. Every database method follows one pattern:
' it builds a connection from StringaConnessione, opens it and executes a SELECT inside Try blocks
' that only set a local Errore flag, reads at most the first row, then closes the reader and the
' connection. Boolean methods return Not Errore, so a missing row still counts as success and
' leaves ByRef outputs as they came in. Guid and Version methods fall back to GUID_NULLO or 0.0.0.
' LeggiProprietarioOggetto dispatches to the owner readers and
' LeggiValoriPredefinitiAperturaChiamata350 chains two readers; the hex helpers form a round trip,
' with BinaryToString built on ByteToString and StringToBinary built on HexToByte.
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Security.Cryptography.RSACryptoServiceProvider
Imports System.Security.Cryptography.MD5
Imports System.Text
Imports System.Math
Imports LanleRix.StoredProcedures
Imports System.Data.SqlTypes

Partial Public Class ModuliComuni

    ''' <summary>
    ''' Returns the last version recorded in TipiPianoOperativo3 for the organization and the three
    ''' plan-type SIDs. It falls back to 0.0.0 when any SID equals GUID_NULLO, the connection or
    ''' query fails, or no row matches. For example, a row holding 3, 1 and 7 gives Version 3.1.7.
    ''' The three columns are read with GetInt32, so they must hold non-null int values.
    ''' </summary>
    Public Function UltimaVersioneTipoPianoOperativo(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoPianoOperativo1 As Guid, ByVal SIDTipoPianoOperativo2 As Guid, ByVal SIDTipoPianoOperativo3 As Guid) As Version
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Ritorno As SqlDataReader = Nothing
        Dim Istruzione As String = ""
        Dim UltimaMajorVersion As Integer = 0
        Dim UltimaMinorVersion As Integer = 0
        Dim UltimaBuildVersion As Integer = 0
        Dim Errore As Boolean = False

        ' The default is set first so that every path that skips the read returns 0.0.0 rather
        ' than Nothing.
        UltimaVersioneTipoPianoOperativo = New System.Version(0, 0, 0)

        ' And evaluates all three comparisons, and the query runs only when all three SIDs are
        ' set; a single GUID_NULLO level is enough to skip the database entirely.
        If SIDTipoPianoOperativo1 <> GUID_NULLO And SIDTipoPianoOperativo2 <> GUID_NULLO And SIDTipoPianoOperativo3 <> GUID_NULLO Then
            Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
            Try
                ' A failed Open only sets Errore, so the caller gets the 0.0.0 default and no
                ' exception.
                Connessione.Open()
            Catch ex As Exception
                Errore = True
            End Try
            If Not Errore Then
                Istruzione = "Select UltimaMajorVersion, UltimaMinorVersion, UltimaBuildVersion"

                Istruzione = Istruzione & " from TipiPianoOperativo3"

                ' Each GUID is embedded as quoted text; Guid.ToString gives the hyphenated
                ' 36-character form, which SQL Server converts to uniqueidentifier for the
                ' comparison.
                Istruzione = Istruzione & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Istruzione = Istruzione & "   and SIDTipoPianoOperativo1 = '" & SIDTipoPianoOperativo1.ToString & "'"
                Istruzione = Istruzione & "   and SIDTipoPianoOperativo2 = '" & SIDTipoPianoOperativo2.ToString & "'"
                Istruzione = Istruzione & "   and SIDTipoPianoOperativo3 = '" & SIDTipoPianoOperativo3.ToString & "'"
                Comando = New SqlCommand(Istruzione, Connessione)
                Try
                    Ritorno = Comando.ExecuteReader
                Catch ex As Exception
                    Errore = True
                End Try
                If Not Errore Then
                    With Ritorno
                        ' HasRows guards Read, so an empty result keeps the default version.
                        If .HasRows Then
                            ' Only the first row is read; any further matching rows are ignored.
                            .Read()
                            UltimaMajorVersion = .GetInt32(0)
                            UltimaMinorVersion = .GetInt32(1)
                            UltimaBuildVersion = .GetInt32(2)
                            UltimaVersioneTipoPianoOperativo = New System.Version(UltimaMajorVersion, UltimaMinorVersion, UltimaBuildVersion)
                        End If
                        ' The reader is closed before the connection, and the connection Close
                        ' below runs after a failed ExecuteReader too, because it sits outside the
                        ' inner If.
                        .Close()
                    End With
                End If
                Connessione.Close()
            End If
        End If
    End Function

    ''' <summary>
    ''' Writes two uppercase hex digits per byte with no prefix or separator. For example, {10, 255}
    ''' gives "0AFF" and an empty array gives an empty string. StringToBinary accepts this output
    ''' back.
    ''' </summary>
    Public Function BinaryToString(ByVal ValoreBinario() As Byte) As String
        Dim X As Long
        Dim StringaCostruita As New System.Text.StringBuilder

        For X = 0 To ValoreBinario.Length - 1
            StringaCostruita.Append(ByteToString(ValoreBinario(X)))
        Next X

        BinaryToString = StringaCostruita.ToString
    End Function

    Public Function ByteToString(ByVal CampoByte As Byte) As String
        ' Hex returns uppercase digits without leading zeros, so "00" is prepended and the last
        ' two characters kept: 10 gives "A", then "00A", then "0A", while 255 stays "FF".
        ByteToString = Microsoft.VisualBasic.Right("00" & Hex(CampoByte), 2)
    End Function

    ''' <summary>
    ''' Parses hex text, with or without a leading 0x or 0X, into bytes two digits at a time. For
    ''' example, "0x1A2B" is stripped to "1A2B" and the array gets 4 / 2 = 2 slots; X = 1 reads "1A"
    ''' into slot 0 as 26, and X = 3 reads "2B" into slot 1 as 43.
    ''' </summary>
    Public Function StringToBinary(ByVal Stringa As String) As Byte()
        Dim Risultato() As Byte
        Dim Posizione As Long
        Dim Prima As String
        Dim Seconda As Byte
        Dim X As Long

        If Microsoft.VisualBasic.Left(Stringa, 2).ToUpper = "0X" Then
            Stringa = Microsoft.VisualBasic.Right(Stringa, Microsoft.VisualBasic.Len(Stringa) - 2)
        End If
        ' The size is half the digit count rounded down, so the input needs an even number of
        ' digits; an empty string gives ReDim to -1, an empty array, and the loop does not run.
        ReDim Risultato(Int(Microsoft.VisualBasic.Len(Stringa) / 2) - 1)
        For X = 1 To Microsoft.VisualBasic.Len(Stringa) Step 2
            Prima = Microsoft.VisualBasic.Mid(Stringa, X, 2)
            Seconda = HexToByte(Prima)
            ' X takes the values 1, 3, 5 and so on, so (X - 1) / 2 is always a whole number 0, 1,
            ' 2 that maps each digit pair to its byte slot.
            Risultato((X - 1) / 2) = Seconda
        Next X
        StringToBinary = Risultato
    End Function

    ''' <summary>
    ''' Converts the first two characters (after an optional 0x) into one byte as high digit times
    ''' 16 plus low digit. The text is upper-cased first, so "1a" and "1A" both give 1 * 16 + 10 =
    ''' 26.
    ''' </summary>
    Public Function HexToByte(ByVal StringaHex As String) As Byte
        Dim Risultato, Primo, Secondo As Byte
        Dim StringaCarattere1 As String
        Dim StringaCarattere2 As String

        StringaHex = UCase(StringaHex)
        ' The prefix is stripped here as well as in StringToBinary, so a direct call with "0xFF"
        ' still gives 255.
        If Microsoft.VisualBasic.Left(StringaHex, 2) = "0X" Then
            StringaHex = Microsoft.VisualBasic.Right(StringaHex, Microsoft.VisualBasic.Len(StringaHex) - 2)
        End If

        StringaCarattere1 = Microsoft.VisualBasic.Mid(StringaHex, 1, 1)
        Select Case StringaCarattere1
            Case "A"
                Primo = 10
            Case "B"
                Primo = 11
            Case "C"
                Primo = 12
            Case "D"
                Primo = 13
            Case "E"
                Primo = 14
            Case "F"
                Primo = 15
            Case Else
                ' Digits 0 to 9 go through Val; a character that is not a number makes Val return
                ' 0, so it counts as zero instead of raising an error.
                Primo = Val(Microsoft.VisualBasic.Mid(StringaHex, 1, 1))
        End Select

        ' With a one-character input, Mid returns an empty string and Val gives 0, so the single
        ' digit becomes the high half: "7" yields 7 * 16 = 112.
        StringaCarattere2 = Microsoft.VisualBasic.Mid(StringaHex, 2, 1)
        Select Case StringaCarattere2
            Case "A"
                Secondo = 10
            Case "B"
                Secondo = 11
            Case "C"
                Secondo = 12
            Case "D"
                Secondo = 13
            Case "E"
                Secondo = 14
            Case "F"
                Secondo = 15
            Case Else
                Secondo = Val(Microsoft.VisualBasic.Mid(StringaHex, 2, 1))
        End Select

        ' The largest result is 15 + 15 * 16 = 255, so the sum always fits in a Byte.
        Risultato = Secondo + Primo * 16
        HexToByte = Risultato
    End Function

    ''' <summary>
    ''' Picks how to find an object's owner from its type. SERVIZIO_ENTERPRISE and OGGETTO_HARDWARE
    ''' are looked up in their tables. A Postazione is returned unchanged as its own owner. Any
    ''' other type value keeps GUID_NULLO.
    ''' </summary>
    Public Function LeggiProprietarioOggetto(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal VersioneDatabase As Version, ByVal SIDOrganizzazione As Guid, ByVal TipoOggetto As StoredProcedures.TipoOggettoChiamata, ByVal SIDOggetto As Guid) As Guid
        LeggiProprietarioOggetto = GUID_NULLO
        Select Case TipoOggetto
            Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                LeggiProprietarioOggetto = LeggiProprietarioServizioEnterprise302(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDOggetto)
            Case TipoOggettoChiamata.Postazione
                LeggiProprietarioOggetto = SIDOggetto
            Case TipoOggettoChiamata.OGGETTO_HARDWARE
                LeggiProprietarioOggetto = LeggiProprietarioOggettoHardware302(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDOggetto)
        End Select
    End Function

    ''' <summary>
    ''' Returns SIDPostazioneProprietario from the first SEGruppiDiServiziServiziEnterprise row for
    ''' the organization and service. It gives GUID_NULLO when the connection or query fails or no
    ''' row matches, so a failure and a missing row look the same to the caller. The column is read
    ''' with GetGuid and must not be NULL.
    ''' </summary>
    Public Function LeggiProprietarioServizioEnterprise302(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDServizioEnterprise As Guid) As Guid
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Ritorno As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim Istruzione As String = ""

        LeggiProprietarioServizioEnterprise302 = GUID_NULLO
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
        End Try
        If Not Errore Then
            Istruzione = "Select SIDPostazioneProprietario"
            Istruzione = Istruzione & " from SEGruppiDiServiziServiziEnterprise"
            Istruzione = Istruzione & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Istruzione = Istruzione & "   and SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
            Comando = New SqlCommand(Istruzione, Connessione)
            Try
                Ritorno = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
            End Try
            If Not Errore Then
                With Ritorno
                    If .HasRows Then
                        .Read()
                        ' The stored owner replaces the GUID_NULLO default set at the top.
                        LeggiProprietarioServizioEnterprise302 = .GetGuid(0)
                    End If
                    .Close()
                End With
            End If
            Connessione.Close()
        End If
    End Function

    ''' <summary>
    ''' Same lookup as LeggiProprietarioServizioEnterprise302, run against the Hardware table keyed
    ''' by SIDHardware; GUID_NULLO again covers both failure and no match.
    ''' </summary>
    Public Function LeggiProprietarioOggettoHardware302(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid) As Guid
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Ritorno As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim Istruzione As String = ""

        LeggiProprietarioOggettoHardware302 = GUID_NULLO
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
        End Try
        If Not Errore Then
            Istruzione = "Select SIDPostazioneProprietario"
            Istruzione = Istruzione & " from Hardware"
            Istruzione = Istruzione & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Istruzione = Istruzione & "   and SIDHardware = '" & SIDHardware.ToString & "'"
            Comando = New SqlCommand(Istruzione, Connessione)
            Try
                Ritorno = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
            End Try
            If Not Errore Then
                With Ritorno
                    If .HasRows Then
                        .Read()
                        LeggiProprietarioOggettoHardware302 = .GetGuid(0)
                    End If
                    .Close()
                End With
            End If
            Connessione.Close()
        End If
    End Function

    ''' <summary>
    ''' Fills the supplier, contract, priority and coverage defaults first, then the support-group
    ''' defaults, all through the ByRef parameters. The second call runs only when the first returns
    ''' True. The result is False if the first call returned False; otherwise it is whatever the
    ''' second call returns. When the first call fails, the group outputs stay as the caller passed
    ''' them.
    ''' </summary>
    Public Function LeggiValoriPredefinitiAperturaChiamata350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid, ByVal TipoOggetto As TipoOggettoChiamata, ByVal SIDOggetto As Guid, ByRef SIDFornitoreSupportoPredefinitoAperturaChiamata As Guid, ByRef SIDContrattoPredefinitoAperturaChiamata As Guid, ByRef SIDPrioritàPredefinitoAperturaChiamata As Guid, ByRef SIDCoperturaPredefinitoAperturaChiamata As Guid, ByRef SIDTipoGruppoSupporto1PredefinitoAperturaChiamata As Guid, ByRef SIDTipoGruppoSupporto2PredefinitoAperturaChiamata As Guid, ByRef SIDGruppoSupportoPredefinitoAperturaChiamata As Guid) As Boolean
        LeggiValoriPredefinitiAperturaChiamata350 = False
        LeggiValoriPredefinitiAperturaChiamata350 = LeggiValoriFornitoreEContrattoPredefinitiPerAperturaChiamata350(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TipoOggetto, SIDOggetto, SIDFornitoreSupportoPredefinitoAperturaChiamata, SIDContrattoPredefinitoAperturaChiamata, SIDPrioritàPredefinitoAperturaChiamata, SIDCoperturaPredefinitoAperturaChiamata)
        If LeggiValoriPredefinitiAperturaChiamata350 Then
            LeggiValoriPredefinitiAperturaChiamata350 = LeggiValoriGruppiSupportoPredefinitiPerAperturaChiamata350(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TipoOggetto, SIDOggetto, SIDTipoGruppoSupporto1PredefinitoAperturaChiamata, SIDTipoGruppoSupporto2PredefinitoAperturaChiamata, SIDGruppoSupportoPredefinitoAperturaChiamata)
        End If
    End Function

    ''' <summary>
    ''' Reads three permission flags for a problem type. When all three SIDs equal GUID_NULLO it
    ''' sets every flag True without touching the database; otherwise it evaluates three dbo scalar
    ''' functions on the matching TipiProblema3 row. The result is True unless opening or executing
    ''' failed, so a missing row still returns True and leaves the flags at their incoming values.
    ''' </summary>
    Public Function LeggiAutorizzazioniGruppoSupportoTipoProblema350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid, ByRef AutorizzazionePerUtilizzoGruppoSupportoPredefinitoSuOggettoAAssegnazione As Boolean, ByRef AutorizzazionePerUtilizzoGruppoSupportoPredefinitoSuOggettoAChiusura As Boolean, ByRef AutorizzazionePerUtilizzoGruppoSupportoPredefinitoSuOggettoAApprovazione As Boolean) As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Ritorno As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim Istruzione As String = ""

        ' Only the all-empty case skips the query; a partly filled set, such as level 1 alone,
        ' still goes to the database and must match a row exactly.
        If SIDTipoProblema1 = GUID_NULLO And SIDTipoProblema2 = GUID_NULLO And SIDTipoProblema3 = GUID_NULLO Then
            AutorizzazionePerUtilizzoGruppoSupportoPredefinitoSuOggettoAAssegnazione = True
            AutorizzazionePerUtilizzoGruppoSupportoPredefinitoSuOggettoAChiusura = True
            AutorizzazionePerUtilizzoGruppoSupportoPredefinitoSuOggettoAApprovazione = True
        Else
            Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
            Try
                Connessione.Open()
            Catch ex As Exception
                Errore = True
            End Try
            If Not Errore Then
                ' Each function receives the row's own columns as arguments, so it is evaluated
                ' once per matching row. The select-list order fixes the reader indexes 0, 1 and 2
                ' used below.
                Istruzione = "select dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3),"
                Istruzione = Istruzione & "   dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3),"
                Istruzione = Istruzione & "   dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)"
                Istruzione = Istruzione & " from TipiProblema3"
                Istruzione = Istruzione & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Istruzione = Istruzione & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                Istruzione = Istruzione & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                Istruzione = Istruzione & "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                Comando = New SqlCommand(Istruzione, Connessione)
                Try
                    Ritorno = Comando.ExecuteReader
                Catch ex As Exception
                    Errore = True
                End Try
                If Not Errore Then
                    With Ritorno
                        If .HasRows Then
                            .Read()
                            Dim Indice As Integer = 0
                            ' GetBoolean needs each function to return a non-null bit value.
                            AutorizzazionePerUtilizzoGruppoSupportoPredefinitoSuOggettoAAssegnazione = .GetBoolean(Indice)
                            Indice += 1
                            AutorizzazionePerUtilizzoGruppoSupportoPredefinitoSuOggettoAChiusura = .GetBoolean(Indice)
                            Indice += 1
                            AutorizzazionePerUtilizzoGruppoSupportoPredefinitoSuOggettoAApprovazione = .GetBoolean(Indice)
                        End If
                        .Close()
                    End With
                End If
                Connessione.Close()
            End If
        End If
        ' Errore stays False on the all-empty branch, so that path always reports success.
        LeggiAutorizzazioniGruppoSupportoTipoProblema350 = Not Errore
    End Function

    ''' <summary>
    ''' Returns the SID of the login that owns the connection as a byte array, using SQL Server's
    ''' suser_sid(). The result is Nothing when the connection or query fails, no row comes back, or
    ''' the value cannot be converted. BinaryToString can render the bytes as hex text.
    ''' </summary>
    Public Function LeggiSIDOperatoreCorrente(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16) As Byte()
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Ritorno As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim Istruzione As String = ""

        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
        End Try
        If Not Errore Then
            Istruzione = "select suser_sid()"
            Comando = New SqlCommand(Istruzione, Connessione)
            Try
                Ritorno = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
            End Try
            If Not Errore Then
                With Ritorno
                    If .HasRows Then
                        .Read()
                        Try
                            ' GetValue returns Object, and the implicit conversion to Byte()
                            ' throws on DBNull; the empty Catch swallows that exception, so the
                            ' result stays Nothing.
                            LeggiSIDOperatoreCorrente = .GetValue(0)
                        Catch ex As Exception
                        End Try
                    End If
                    .Close()
                End With
            End If
            Connessione.Close()
        End If
    End Function

    ''' <summary>
    ''' Follows the same structure as LeggiAutorizzazioniGruppoSupportoTipoProblema350 but calls
    ''' three other dbo functions. Every flag becomes True when the three SIDs equal GUID_NULLO. The
    ''' return value is Not Errore, so a missing row returns True with the flags unchanged.
    ''' </summary>
    Public Function LeggiAutorizzazioniFornitoreEContrattoTipoProblema350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid, ByRef AutorizzazionePerUtilizzoSenzaFornitoreEContratto As Boolean, ByRef AutorizzazionePerUtilizzoConFornitoreEContratto As Boolean, ByRef AutorizzazionePerFornitoreEContrattoPredefinitiSuOggetto As Boolean) As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Ritorno As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim Istruzione As String = ""

        If SIDTipoProblema1 = GUID_NULLO And SIDTipoProblema2 = GUID_NULLO And SIDTipoProblema3 = GUID_NULLO Then
            AutorizzazionePerUtilizzoSenzaFornitoreEContratto = True
            AutorizzazionePerUtilizzoConFornitoreEContratto = True
            AutorizzazionePerFornitoreEContrattoPredefinitiSuOggetto = True
        Else
            Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
            Try
                Connessione.Open()
            Catch ex As Exception
                Errore = True
            End Try
            If Not Errore Then
                ' The column order matches the ByRef order read at indexes 0 to 2; reordering the
                ' functions would swap the flags.
                Istruzione = "select dbo.FNTipoProblemaAutorizzazionePerUtilizzoSenzaFornitoreEContratto(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3),"
                Istruzione = Istruzione & "   dbo.FNTipoProblemaAutorizzazionePerUtilizzoConFornitoreEContratto(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3),"
                Istruzione = Istruzione & "   dbo.FNTipoProblemaAutorizzazionePerFornitoreEContrattoPredefinitiSuOggetto(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)"
                Istruzione = Istruzione & " from TipiProblema3"
                Istruzione = Istruzione & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Istruzione = Istruzione & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                Istruzione = Istruzione & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                Istruzione = Istruzione & "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                Comando = New SqlCommand(Istruzione, Connessione)
                Try
                    Ritorno = Comando.ExecuteReader
                Catch ex As Exception
                    Errore = True
                End Try
                If Not Errore Then
                    With Ritorno
                        If .HasRows Then
                            .Read()
                            Dim Indice As Integer = 0
                            AutorizzazionePerUtilizzoSenzaFornitoreEContratto = .GetBoolean(Indice)
                            Indice += 1
                            AutorizzazionePerUtilizzoConFornitoreEContratto = .GetBoolean(Indice)
                            Indice += 1
                            AutorizzazionePerFornitoreEContrattoPredefinitiSuOggetto = .GetBoolean(Indice)
                        End If
                        .Close()
                    End With
                End If
                Connessione.Close()
            End If
        End If
        LeggiAutorizzazioniFornitoreEContrattoTipoProblema350 = Not Errore
    End Function

    ''' <summary>
    ''' Reads the supplier, contract, priority and coverage SIDs stored on one object. TipoOggetto
    ''' picks the table and key column: Hardware by SIDHardware, Postazioni by SIDPostazione,
    ''' SEGruppiDiServiziServiziEnterprise by SIDServizioEnterprise. The outputs change only when a
    ''' row is found, and the result is False only if opening or executing failed.
    ''' </summary>
    Public Function LeggiValoriFornitoreEContrattoPredefinitiPerOggetto350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal TipoOggetto As TipoOggettoChiamata, ByVal SIDOggetto As Guid, ByRef SIDFornitoreSupporto As Guid, ByRef SIDContratto As Guid, ByRef SIDPriorità As Guid, ByRef SIDCopertura As Guid) As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Ritorno As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim Istruzione As String = ""

        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
        End Try
        If Not Errore Then
            Istruzione = "select SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura"
            ' Any type outside these three leaves the statement without a FROM clause, so SQL
            ' Server rejects the column names, ExecuteReader throws and the function returns
            ' False.
            Select Case TipoOggetto
                Case TipoOggettoChiamata.OGGETTO_HARDWARE
                    Istruzione = Istruzione & "  from Hardware"
                    Istruzione = Istruzione & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Istruzione = Istruzione & "    and SIDHardware = '" & SIDOggetto.ToString & "'"
                Case StoredProcedures.TipoOggettoChiamata.Postazione
                    Istruzione = Istruzione & "  from Postazioni"
                    Istruzione = Istruzione & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Istruzione = Istruzione & "    and SIDPostazione = '" & SIDOggetto.ToString & "'"
                Case StoredProcedures.TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                    Istruzione = Istruzione & "  from SEGruppiDiServiziServiziEnterprise"
                    Istruzione = Istruzione & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Istruzione = Istruzione & "    and SIDServizioEnterprise = '" & SIDOggetto.ToString & "'"
            End Select
            Comando = New SqlCommand(Istruzione, Connessione)
            Try
                Ritorno = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
            End Try
            If Not Errore Then
                With Ritorno
                    If .HasRows Then
                        .Read()
                        Dim Indice As Integer = 0
                        ' All four columns are read with GetGuid, so they must hold non-null
                        ' uniqueidentifier values, in the order of the select list.
                        SIDFornitoreSupporto = .GetGuid(Indice)
                        Indice += 1
                        SIDContratto = .GetGuid(Indice)
                        Indice += 1
                        SIDPriorità = .GetGuid(Indice)
                        Indice += 1
                        SIDCopertura = .GetGuid(Indice)
                    End If
                    .Close()
                End With
            End If
            Connessione.Close()
        End If
        LeggiValoriFornitoreEContrattoPredefinitiPerOggetto350 = Not Errore
    End Function

    ''' <summary>
    ''' Uses the same per-type table choice as
    ''' LeggiValoriFornitoreEContrattoPredefinitiPerOggetto350 and returns the two support-group
    ''' type SIDs and the support-group SID from the first matching row. No match leaves the outputs
    ''' unchanged and still returns True.
    ''' </summary>
    Public Function LeggiValoriGruppiSupportoPredefinitiPerOggetto350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal TipoOggetto As TipoOggettoChiamata, ByVal SIDOggetto As Guid, ByRef SIDTipoGruppoSupporto1 As Guid, ByRef SIDTipoGruppoSupporto2 As Guid, ByRef SIDGruppoSupporto As Guid) As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Ritorno As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim Istruzione As String = ""

        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
        End Try
        If Not Errore Then
            Istruzione = "select SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto"
            ' An unmatched TipoOggetto again produces a statement with no FROM clause, which fails
            ' at execution and makes the function return False.
            Select Case TipoOggetto
                Case TipoOggettoChiamata.OGGETTO_HARDWARE
                    Istruzione = Istruzione & "  from Hardware"
                    Istruzione = Istruzione & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Istruzione = Istruzione & "    and SIDHardware = '" & SIDOggetto.ToString & "'"
                Case StoredProcedures.TipoOggettoChiamata.Postazione
                    Istruzione = Istruzione & "  from Postazioni"
                    Istruzione = Istruzione & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Istruzione = Istruzione & "    and SIDPostazione = '" & SIDOggetto.ToString & "'"
                Case StoredProcedures.TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                    Istruzione = Istruzione & "  from SEGruppiDiServiziServiziEnterprise"
                    Istruzione = Istruzione & "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Istruzione = Istruzione & "    and SIDServizioEnterprise = '" & SIDOggetto.ToString & "'"
            End Select
            Comando = New SqlCommand(Istruzione, Connessione)
            Try
                Ritorno = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
            End Try
            If Not Errore Then
                With Ritorno
                    If .HasRows Then
                        .Read()
                        Dim Indice As Integer = 0
                        ' The index order follows the select list, so SIDTipoGruppoSupporto1,
                        ' SIDTipoGruppoSupporto2 and SIDGruppoSupporto must stay in that order in
                        ' both places.
                        SIDTipoGruppoSupporto1 = .GetGuid(Indice)
                        Indice += 1
                        SIDTipoGruppoSupporto2 = .GetGuid(Indice)
                        Indice += 1
                        SIDGruppoSupporto = .GetGuid(Indice)
                    End If
                    .Close()
                End With
            End If
            Connessione.Close()
        End If
        LeggiValoriGruppiSupportoPredefinitiPerOggetto350 = Not Errore
    End Function

End Class
