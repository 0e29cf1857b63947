' Reads a query definition from an XML file, keeps it only if its stored database version matches
' the one returned for the named server and database, and hands every value back through ByRef
' arguments. Two readers share one flow: find an OGGETTO element, check the version, then copy
' attributes, showing a message box for each failure. Helpers pull version parts out of dotted
' strings, turn a System.Version into display text and report whether any open connector is
' installed. Enums and a structure used by dialogs, charts and connector updates close the file.
Imports System.Xml
Imports LanleRix.Registry
Imports LanleRix.Forms
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

Partial Module ModuloInizio

    ''' <summary>
    ''' Never assigned, so it keeps the default value of System.Guid; the readers use it when a GUID
    ''' attribute is missing or malformed.
    ''' </summary>
    Public ReadOnly GUID_NULLO As System.Guid

    ''' <summary>
    ''' The fixed values of the database library (011 SP; 009 for the default workstation type).
    ''' </summary>
    Public ReadOnly DATA_DUMMY As Date = New SP(0).DATA_DUMMY
    ''' <summary>
    ''' Each field builds its own SP with argument 0 only to read one value, and all are read once,
    ''' when the module is first used.
    ''' </summary>
    Public ReadOnly GUID_POSTAZIONE_CARICO As Guid = New SP(0).GUID_POSTAZIONE_CARICO
    Public ReadOnly GUID_POSTAZIONE_SCARICO_250 As Guid = New SP(0).GUID_POSTAZIONE_SCARICO_250
    Public ReadOnly GUID_ROOM_INGRESSO As Guid = New SP(0).GUID_ROOM_INGRESSO
    Public ReadOnly GUID_ROOM_USCITA As Guid = New SP(0).GUID_ROOM_USCITA
    ''' <summary>
    ''' Unlike the fields above, this value comes from the printing functions rather than from an SP
    ''' instance.
    ''' </summary>
    Public ReadOnly GUID_POSTAZIONE_PREDEFINITA As Guid = LanleRix.ModuliStampa.FunzioniDiStampa.GUID_POSTAZIONE_PREDEFINITA

    ''' <summary>
    ''' Returns NON_RICONOSCIUTO unless an OGGETTO element passes the version check. ByRef outputs
    ''' that are never reached keep the caller's values, for example when the file does not exist.
    ''' Later OGGETTO elements can overwrite outputs set by earlier ones.
    ''' </summary>
    Public Function RestituisciOggettoLXQ(ByVal PercorsoENomeFile As String, ByRef VersioneDataBaseAttuale As System.Version, ByRef VersioneDataBaseOriginaria As System.Version, ByRef NomeServer As String, ByRef NomeDataBase As String, ByRef StringaQuerySQL As String, ByRef StringaCountSQL As String, ByRef StringaQuerySQLFallBack1 As String, ByRef StringaCountSQLFallBack1 As String, ByRef StringaQuerySQLFallBack2 As String, ByRef StringaCountSQLFallBack2 As String, ByRef StringaWhereSQLMostraElementi As String, ByRef SwIsHardware As Boolean, ByRef SwIncludiScarico As Boolean, ByRef SIDOrganizzazioneCorrente As System.Guid, ByRef SIDHardwareCorrente As System.Guid, ByRef TitoloFinestra As String) As LanleRix.ModuliComuni.TipoQuerySQL
        Dim Oggetto As XmlTextReader
        Dim NodoOggetto As XmlNode
        Dim TipoQuery As LanleRix.ModuliComuni.TipoQuerySQL
        ' Not reset between elements: once one element fails a check, every later OGGETTO in the
        ' same file skips all assignments.
        Dim SwCurrentVersion As Boolean = True

        TipoQuery = LanleRix.ModuliComuni.TipoQuerySQL.NON_RICONOSCIUTO

        Dim SP1 As SP

        ' Created before the file check, so it is built even when the file is missing.
        SP1 = New SP(ChiaviRegistro_public.ConnectionTimeOut)

        If System.IO.File.Exists(PercorsoENomeFile) Then
            Oggetto = New XmlTextReader(PercorsoENomeFile)
            ' With no resolver, DTDs or entities the file refers to are not fetched.
            Oggetto.XmlResolver = Nothing
            While (Oggetto.EOF = False)
                Try
                    ' A malformed document stops the loop after one message; the reader is still
                    ' closed after the loop.
                    Oggetto.Read()
                Catch ex As Exception
                    MsgBox(My.Resources.Errore_durante_l_apertura_del_file_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Exit While
                End Try

                ' UCase makes the match case-insensitive, so "oggetto" and "Oggetto" are both
                ' accepted.
                If UCase(Oggetto.Name) = "OGGETTO" Then
                    ' ReadNode consumes the whole element, including its children, and moves the
                    ' reader past it.
                    NodoOggetto = New XmlDocument().ReadNode(Oggetto)
                    Try
                        ' A missing attribute throws NullReferenceException on .Value. A value
                        ' such as "5" with one component throws in the Version constructor. Both
                        ' go to the catch.
                        VersioneDataBaseOriginaria = New System.Version(NodoOggetto.Attributes("VersioneDataBase").Value.ToString())
                    Catch ex As Exception
                        VersioneDataBaseOriginaria = New System.Version(0, 0, 0)
                        SwCurrentVersion = False
                        MsgBox(My.Resources.Il_valore_Versione_DataBase_non_è_stato_trovato_Il_file_non_può_essere_letto_da_questa_versione_di_LanleRix_Console, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    If SwCurrentVersion = True Then
                        Try
                            NomeServer = NodoOggetto.Attributes("NomeServer").Value
                            NomeDataBase = NodoOggetto.Attributes("NomeDataBase").Value
                            ' The version returned here becomes the current version. Missing
                            ' server or database attributes, or any exception from this call, fall
                            ' into the catch below.
                            VersioneDataBaseAttuale = SP1.VersioneRidottaDatabase(NomeServer, NomeDataBase)

                        Catch ex As Exception
                            SwCurrentVersion = False
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            VersioneDataBaseAttuale = New System.Version(0, 0, 0)
                        End Try

                        If SwCurrentVersion = True Then

                            If VersioneDataBaseOriginaria = VersioneDataBaseAttuale Then
                                Try
                                    ' The string converts implicitly to the enum: "2" gives value
                                    ' 2, and non-numeric text throws. A throw on any of these four
                                    ' lines leaves the lines after it unassigned, while earlier
                                    ' ones keep their new values.
                                    TipoQuery = NodoOggetto.Attributes("TipoQuery").Value
                                    StringaQuerySQL = NodoOggetto.Attributes("StringaQuery").Value
                                    StringaCountSQL = NodoOggetto.Attributes("StringaCount").Value
                                    TitoloFinestra = NodoOggetto.Attributes("TitoloFinestra").Value
                                Catch ex As Exception
                                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                End Try

                                Try
                                    ' Optional attribute; when it is absent the filter becomes an
                                    ' empty string.
                                    StringaWhereSQLMostraElementi = NodoOggetto.Attributes("StringaMostraElementi").Value
                                Catch ex As Exception
                                    StringaWhereSQLMostraElementi = ""
                                End Try

                                Try
                                    ' Only the exact text "1" gives True; "true", "01" or a
                                    ' missing attribute all give False.
                                    If NodoOggetto.Attributes("IsHardware").Value = "1" Then
                                        SwIsHardware = True
                                    Else
                                        SwIsHardware = False
                                    End If
                                Catch ex As Exception
                                    SwIsHardware = False
                                End Try

                                Try
                                    If NodoOggetto.Attributes("IncludiScarico").Value = "1" Then
                                        SwIncludiScarico = True
                                    Else
                                        SwIncludiScarico = False
                                    End If
                                Catch ex As Exception
                                    SwIncludiScarico = False
                                End Try

                                Try
                                    ' New Guid throws on a missing or malformed value, and that
                                    ' falls back to GUID_NULLO.
                                    SIDOrganizzazioneCorrente = New Guid(NodoOggetto.Attributes("OrganizzazioneCorrente").Value)
                                Catch ex As Exception
                                    SIDOrganizzazioneCorrente = GUID_NULLO
                                End Try

                                Try
                                    SIDHardwareCorrente = New Guid(NodoOggetto.Attributes("HardwareCorrente").Value)
                                Catch ex As Exception
                                    SIDHardwareCorrente = GUID_NULLO
                                End Try

                                Try
                                    ' A missing fallback defaults to the main query. If
                                    ' StringaQuery itself failed above, this copies whatever the
                                    ' caller passed in.
                                    StringaQuerySQLFallBack1 = NodoOggetto.Attributes("StringaQueryFallBack1").Value
                                Catch ex As Exception
                                    StringaQuerySQLFallBack1 = StringaQuerySQL
                                End Try

                                Try
                                    StringaQuerySQLFallBack2 = NodoOggetto.Attributes("StringaQueryFallBack2").Value
                                Catch ex As Exception
                                    StringaQuerySQLFallBack2 = StringaQuerySQL
                                End Try

                                Try
                                    StringaCountSQLFallBack1 = NodoOggetto.Attributes("StringaCountFallBack1").Value
                                Catch ex As Exception
                                    ' Count fallbacks default to the main count string, in the
                                    ' same way as the query fallbacks above.
                                    StringaCountSQLFallBack1 = StringaCountSQL
                                End Try

                                Try
                                    StringaCountSQLFallBack2 = NodoOggetto.Attributes("StringaCountFallBack2").Value
                                Catch ex As Exception
                                    StringaCountSQLFallBack2 = StringaCountSQL
                                End Try
                                'Controllazione For dentro primo if: versione originale coincidente con versione database
                            Else
                                ' Resets any type set by an earlier element in the same file.
                                TipoQuery = LanleRix.ModuliComuni.TipoQuerySQL.NON_RICONOSCIUTO
                                MsgBox(My.Resources.L_oggetto_query_non_può_essere_visualizzato_perché_la_versione_della_query_e_la_versione_del_database_non_coincidono & " (" & VersioneDataBaseOriginaria.ToString & " - " & VersioneDataBaseAttuale.ToString & ") ", MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End If
                            'Controllazione swCurrentVersion dopo verificareNomeServer
                        End If
                        'Controllazione swCurrentVersion dopo leggereVersioneDatadaLXQuery
                    End If
                    'Controllo su istruzione xmlRead
                End If
                'Loop while
            End While
            Oggetto.Close()
        End If

        Return TipoQuery

    End Function

    ''' <summary>
    ''' Same file, version and loop flow as RestituisciOggettoLXQ, but the query arrives as separate
    ''' FROM, JOIN and WHERE parts for the main, fallback and show-elements cases. Every attribute
    ''' except SelectWithDistinct is required and nothing has a default: the first missing or bad
    ''' attribute ends the block with one message.
    ''' </summary>
    Public Function RestituisciOggettoLXQ2(ByVal PercorsoENomeFile As String, ByRef VersioneDataBaseAttuale As System.Version, ByRef VersioneDataBaseOriginaria As System.Version, ByRef NomeServer As String, ByRef NomeDataBase As String, ByRef SwSelectWithDistinct As Boolean, ByRef StringaFromSQL As String, ByRef StringaJoinSQL As String, ByRef StringaWhereSQL As String, ByRef StringaFromSQLFallBack1 As String, ByRef StringaJoinSQLFallBack1 As String, ByRef StringaWhereSQLFallBack1 As String, ByRef StringaFromSQLFallBack2 As String, ByRef StringaJoinSQLFallBack2 As String, ByRef StringaWhereSQLFallBack2 As String, ByRef StringaFromSQLMostraElementi As String, ByRef StringaJoinSQLMostraElementi As String, ByRef StringaWhereSQLMostraElementi As String, ByRef SwIsHardware As Boolean, ByRef SwIncludiScarico As Boolean, ByRef SIDOrganizzazioneCorrente As System.Guid, ByRef SIDHardwareCorrente As System.Guid, ByRef TitoloFinestra As String) As LanleRix.ModuliComuni.TipoQuerySQL
        Dim Oggetto As XmlTextReader
        Dim NodoOggetto As XmlNode
        Dim TipoQuery As LanleRix.ModuliComuni.TipoQuerySQL
        Dim SwCurrentVersion As Boolean = True

        ' Starts at the enum's numeric value 0, not the named constant used by the first reader.
        TipoQuery = 0

        Dim SP1 As SP

        SP1 = New SP(ChiaviRegistro_public.ConnectionTimeOut)

        If System.IO.File.Exists(PercorsoENomeFile) Then
            Oggetto = New XmlTextReader(PercorsoENomeFile)
            Oggetto.XmlResolver = Nothing
            While (Oggetto.EOF = False)
                Try
                    Oggetto.Read()
                Catch ex As Exception
                    MsgBox(My.Resources.Errore_durante_l_apertura_del_file_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Exit While
                End Try

                If UCase(Oggetto.Name) = "OGGETTO" Then
                    NodoOggetto = New XmlDocument().ReadNode(Oggetto)
                    Try
                        VersioneDataBaseOriginaria = New System.Version(NodoOggetto.Attributes("VersioneDataBase").Value.ToString())
                    Catch ex As Exception
                        VersioneDataBaseOriginaria = New System.Version(0, 0, 0)
                        SwCurrentVersion = False
                        MsgBox(My.Resources.Il_valore_Versione_DataBase_non_è_stato_trovato_Il_file_non_può_essere_letto_da_questa_versione_di_LanleRix_Console, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    If SwCurrentVersion = True Then
                        Try
                            NomeServer = NodoOggetto.Attributes("NomeServer").Value
                            NomeDataBase = NodoOggetto.Attributes("NomeDataBase").Value
                            VersioneDataBaseAttuale = SP1.VersioneRidottaDatabase(NomeServer, NomeDataBase)

                        Catch ex As Exception
                            SwCurrentVersion = False
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            VersioneDataBaseAttuale = New System.Version(0, 0, 0)
                        End Try

                        If SwCurrentVersion = True Then

                            If VersioneDataBaseOriginaria = VersioneDataBaseAttuale Then
                                Try
                                    ' Assigned first, so if a later required attribute is missing
                                    ' the caller still gets this type, while the outputs after the
                                    ' failing line stay unassigned.
                                    TipoQuery = NodoOggetto.Attributes("TipoQuery").Value
                                    Try
                                        ' The only optional attribute in this block: its own Try
                                        ' turns any failure into False without aborting the rest.
                                        If NodoOggetto.Attributes("SelectWithDistinct").Value = "1" Then
                                            SwSelectWithDistinct = True
                                        Else
                                            SwSelectWithDistinct = False
                                        End If
                                    Catch ex As Exception
                                        SwSelectWithDistinct = False
                                    End Try
                                    StringaFromSQL = NodoOggetto.Attributes("StringaFrom").Value
                                    StringaJoinSQL = NodoOggetto.Attributes("StringaJoin").Value
                                    StringaWhereSQL = NodoOggetto.Attributes("StringaWhere").Value
                                    TitoloFinestra = NodoOggetto.Attributes("TitoloFinestra").Value
                                    ' Required here, unlike the first reader: a missing IsHardware
                                    ' throws and skips every line below it.
                                    If NodoOggetto.Attributes("IsHardware").Value = "1" Then
                                        SwIsHardware = True
                                    Else
                                        SwIsHardware = False
                                    End If
                                    If NodoOggetto.Attributes("IncludiScarico").Value = "1" Then
                                        SwIncludiScarico = True
                                    Else
                                        SwIncludiScarico = False
                                    End If
                                    StringaFromSQLMostraElementi = NodoOggetto.Attributes("StringaFromMostraElementi").Value
                                    StringaJoinSQLMostraElementi = NodoOggetto.Attributes("StringaJoinMostraElementi").Value
                                    StringaWhereSQLMostraElementi = NodoOggetto.Attributes("StringaWhereMostraElementi").Value
                                    ' A malformed GUID throws here and leaves all six fallback
                                    ' strings unassigned.
                                    SIDOrganizzazioneCorrente = New Guid(NodoOggetto.Attributes("OrganizzazioneCorrente").Value)
                                    SIDHardwareCorrente = New Guid(NodoOggetto.Attributes("HardwareCorrente").Value)
                                    StringaFromSQLFallBack1 = NodoOggetto.Attributes("StringaFromFallBack1").Value
                                    StringaJoinSQLFallBack1 = NodoOggetto.Attributes("StringaJoinFallBack1").Value
                                    StringaWhereSQLFallBack1 = NodoOggetto.Attributes("StringaWhereFallBack1").Value
                                    StringaFromSQLFallBack2 = NodoOggetto.Attributes("StringaFromFallBack2").Value
                                    StringaJoinSQLFallBack2 = NodoOggetto.Attributes("StringaJoinFallBack2").Value
                                    StringaWhereSQLFallBack2 = NodoOggetto.Attributes("StringaWhereFallBack2").Value
                                Catch ex As Exception
                                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                End Try
                                'Controllazione For dentro primo if: versione originale coincidente con versione database
                            Else
                                ' A version mismatch resets the result to 0 even if an earlier
                                ' element had set a type.
                                TipoQuery = 0
                                MsgBox(My.Resources.L_oggetto_query_non_può_essere_visualizzato_perché_la_versione_della_query_e_la_versione_del_database_non_coincidono & " (" & VersioneDataBaseOriginaria.ToString & " - " & VersioneDataBaseAttuale.ToString & ") ", MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End If
                            'Controllazione swCurrentVersion dopo verificareNomeServer
                        End If
                        'Controllazione swCurrentVersion dopo leggereVersioneDatadaLXQuery
                    End If
                    'Controllo su istruzione xmlRead
                End If
                'Loop while
            End While
            Oggetto.Close()
        End If

        Return TipoQuery

    End Function

    ''' <summary>
    ''' Collects characters up to the first dot and converts them with Val. "12.3.45" gives 12; no
    ''' dot uses the whole string; empty or non-numeric text gives 0. Val stops at the first
    ''' non-digit, so "3a" gives 3.
    ''' </summary>
    Public Function RecuperaMajorVersionDaStringa(ByVal StringaVersione As String) As Int16
        Dim Conta As Int16
        Dim StringaMajorVersion As String = ""


        For Conta = 1 To Len(StringaVersione)
            If Mid(StringaVersione, Conta, 1) = "." Then
                Exit For
            Else
                StringaMajorVersion = StringaMajorVersion & Mid(StringaVersione, Conta, 1)
            End If
        Next Conta
        RecuperaMajorVersionDaStringa = Val(StringaMajorVersion)

    End Function

    ''' <summary>
    ''' Keeps only the characters between the first and second dots: "12.3.45" gives 3. A string
    ''' with no dot gives 0.
    ''' </summary>
    Public Function RecuperaMinorVersionDaStringa(ByVal StringaVersione As String) As Int16
        Dim Conta As Int16
        Dim StringaMinorVersion As String = ""
        Dim SwFoundPoint As Boolean = False


        For Conta = 1 To Len(StringaVersione)
            If Mid(StringaVersione, Conta, 1) = "." Then
                If SwFoundPoint = True Then
                    Exit For
                Else
                    SwFoundPoint = True
                End If
            Else
                If SwFoundPoint = True Then
                    StringaMinorVersion = StringaMinorVersion & Mid(StringaVersione, Conta, 1)
                End If
            End If
        Next Conta
        RecuperaMinorVersionDaStringa = Val(StringaMinorVersion)

    End Function

    Public Function RecuperaBuildVersionDaStringa(ByVal StringaVersione As String) As Int16
        Dim Conta As Int16
        Dim StringaBuildVersion As String = ""
        Dim SwFoundFirstPoint As Boolean = False
        Dim SwFoundSecondPoint As Boolean = False
        Dim StringaTemp As String


        For Conta = 1 To Len(StringaVersione)
            If Mid(StringaVersione, Conta, 1) = "." Then
                If SwFoundFirstPoint = False Then
                    SwFoundFirstPoint = True
                Else
                    If SwFoundSecondPoint = True Then
                        Exit For
                    Else
                        SwFoundSecondPoint = True
                    End If
                End If
            Else
                If SwFoundSecondPoint = True Then
                    StringaBuildVersion = StringaBuildVersion & Mid(StringaVersione, Conta, 1)
                End If
            End If
        Next Conta

        StringaTemp = Left(StringaBuildVersion, 2)
        Right(StringaBuildVersion, 2)

        RecuperaBuildVersionDaStringa = Val(StringaTemp)

    End Function

    ''' <summary>
    ''' Extraction is the same as for the build, but the last two characters are converted:
    ''' "1.2.305" extracts "305", keeps "05" and returns 5.
    ''' </summary>
    Public Function RecuperaBetaVersionDaStringa(ByVal StringaVersione As String) As Int16
        Dim Conta As Int16
        Dim StringaBuildVersion As String = ""
        Dim SwFoundFirstPoint As Boolean = False
        Dim SwFoundSecondPoint As Boolean = False
        Dim StringaTemp As String


        For Conta = 1 To Len(StringaVersione)
            If Mid(StringaVersione, Conta, 1) = "." Then
                If SwFoundFirstPoint = False Then
                    SwFoundFirstPoint = True
                Else
                    If SwFoundSecondPoint = True Then
                        Exit For
                    Else
                        SwFoundSecondPoint = True
                    End If
                End If
            Else
                If SwFoundSecondPoint = True Then
                    StringaBuildVersion = StringaBuildVersion & Mid(StringaVersione, Conta, 1)
                End If
            End If
        Next Conta

        StringaTemp = Left(StringaBuildVersion, 2)
        StringaTemp = Right(StringaBuildVersion, 2)

        RecuperaBetaVersionDaStringa = Val(StringaTemp)

    End Function

    ''' <summary>
    ''' Splits a Build above 100 into hundreds and a remainder. 4.1.305 gives MajorTemp 300,
    ''' MinorTemp 3, BuildTemp 5, so the result is 4.1.3.5. 4.1.300 has remainder 0 and gives 4.1.3.
    ''' Build 100 or less, including 100, is returned as is. Any Revision of the input is dropped
    ''' when Build is split.
    ''' </summary>
    Public Function VersioneRicalcolata(ByVal Versione As System.Version) As System.Version
        Dim VersioneAggiornata As New System.Version(0, 0, 0)
        Dim MajorTemp As Integer = 0
        Dim MinorTemp As Integer = 0
        Dim BuildTemp As Integer = 0

        If Versione.Build > 100 Then
            ' Int floors the quotient, so 399 / 100 = 3.99 becomes 3 and then 300.
            MajorTemp = Int(Versione.Build / 100) * 100
            MinorTemp = MajorTemp / 100
            BuildTemp = Versione.Build - MajorTemp
            If BuildTemp = 0 Then
                VersioneAggiornata = New System.Version(Versione.Major, Versione.Minor, MinorTemp)
            Else
                VersioneAggiornata = New System.Version(Versione.Major, Versione.Minor, MinorTemp, BuildTemp)
            End If
        Else
            VersioneAggiornata = Versione
        End If
        Return VersioneAggiornata
    End Function

    Public Function TraduciVersioneInStringa(ByVal versione As System.Version) As String
        Dim StringaVersione As String
        Dim StringList() As String
        Dim IndiceLista As Integer

        Dim MajorVersion As Integer = 0
        Dim MinorVersion As Integer = 0
        Dim BuildVersion As Integer = 0
        Dim BetaVersion As Integer = 0

        StringList = Split(versione.ToString, ".")
        For IndiceLista = 0 To StringList.Length - 1
            Select Case IndiceLista
                Case 0
                    MajorVersion = StringList(IndiceLista)
                Case 1
                    MinorVersion = StringList(IndiceLista)
                Case 2
                    BuildVersion = StringList(IndiceLista)
                Case 3
                    ' Runs even when the fourth part is 0, since the increment comes before the
                    ' beta value is checked.
                    BuildVersion += 1
                    BetaVersion = StringList(IndiceLista)
            End Select
        Next

        If BetaVersion = 0 Then
            StringaVersione = MajorVersion.ToString & "." & MinorVersion.ToString & "." & BuildVersion.ToString
        Else
            StringaVersione = MajorVersion.ToString & "." & MinorVersion.ToString & "." & BuildVersion.ToString & " beta " & BetaVersion.ToString
        End If
        Return StringaVersione
    End Function

    ''' <summary>
    ''' True only for a count above 0; zero or a negative count gives False.
    ''' </summary>
    Public Function AlmenoUnConnettoreOpenInstallato() As Boolean
        Dim ContaConnettoriOpen As Integer = 0
        Dim AlmenoUn As Boolean

        ContaConnettoriOpen = ChiaviRegistro_public.ContaConnettoriOpenInstallati()
        If ContaConnettoriOpen > 0 Then
            AlmenoUn = True
        Else
            AlmenoUn = False
        End If
        Return AlmenoUn
    End Function

End Module

Public Enum FinestraOpzioniSchedaPreferenziale
    OGGETTI = 0
    CONTROLLO_REMOTO = 1
    OPZIONI_AVANZATE = 2
    GRAFICO_TREND = 3
    GRAFICO_BARRE = 4
    GRAFICO_TORTA = 5
End Enum

''' <summary>
''' Numbering starts at 1, so a variable of this type left at its default 0 matches no named member.
''' </summary>
Public Enum IconeDialogPostazioneSimileSelezione
    ICONA_QUESTION = 1
    ICONA_EXCLAMATION = 2
    ICONA_CRITICAL = 3
End Enum

Public Enum BottoniDialogPostazioneSimile
    BUTTON_CREA = 1
    BUTTON_AGGIORNA = 2
End Enum

''' <summary>
''' Same values as the postazione icon enum, but a separate type.
''' </summary>
Public Enum IconeDialogOggettoSimileSelezione
    ICONA_QUESTION = 1
    ICONA_EXCLAMATION = 2
    ICONA_CRITICAL = 3
End Enum

''' <summary>
''' Adds a skip choice (3) to the create and update buttons of the postazione dialog.
''' </summary>
Public Enum BottoniDialogOggettoSimile
    BUTTON_CREA = 1
    BUTTON_AGGIORNA = 2
    BUTTON_SALTA = 3
End Enum

Public Enum BottoniDialogTrasferimentoOggetto
    BUTTON_TRASFERISCI = 1
    BUTTON_NON_TRASFERIRE = 2
End Enum

''' <summary>
''' Values 1 to 4; 0, the default of an unset variable, names no button.
''' </summary>
Public Enum BottoniDialogTipoImportDaEseguire
    BUTTON_AGGIORNA_SOLO = 1
    BUTTON_CREA_SOLO = 2
    BUTTON_AGGIORNA_E_CREA = 3
    BUTTON_ANNULLA_AZIONE = 4
End Enum

''' <summary>
''' MOSTRA_AVVIO is 0, so it is the value of any unset variable of this type.
''' </summary>
Public Enum EnumStatoInstallazione
    MOSTRA_AVVIO = 0
    MOSTRA_LICENZA = 1
End Enum

''' <summary>
''' Byte-backed and Friend, so it is visible only inside this assembly; each value from 1 to 4 adds
''' more text to the chart labels than the one before it.
''' </summary>
Friend Enum FormatoValoriGrafico As Byte
    NIENTE = 0
    ETICHETTA = 1
    ETICHETTA_E_VALORE = 2
    ETICHETTA_E_PERCENTUALE = 3
    ETICHETTA_VALORE_E_PERCENTUALE = 4
End Enum

''' <summary>
''' A value type, but VersioneConnettore and the three strings are references: copying the structure
''' shares them, and they start as Nothing.
''' </summary>
Public Structure AggiornamentoConnettoreOpen
    Public GUIDConnettore As Guid
    Public VersioneConnettore As Version
    Public DescrizioneConnettore As String
    Public Manufacturer As String
    Public ManufacturerSite As String
End Structure
